''' <summary>
''' Mono's data binding does not listen to INotifyPropertyChanged, so a control bound to an
''' options object kept its old value when code set the property. Follow makes every binding of
''' a control and its children read the value again when the source raises PropertyChanged for it.
''' Mono also writes a bound text box back each time it loses focus, edited or not, so a prompt or a
''' default that a getter shows came back as a value: a text box now writes back only after an edit.
''' </summary>
Module BindingFollow
    Public Sub Follow(ByVal root As Control)
        Dim box As TextBoxBase = TryCast(root, TextBoxBase)
        For Each b As Binding In root.DataBindings
            Dim bound As Binding = b
            Dim src As System.ComponentModel.INotifyPropertyChanged = TryCast(b.DataSource, System.ComponentModel.INotifyPropertyChanged)
            If src Is Nothing Then Continue For
            If box IsNot Nothing Then
                b.DataSourceUpdateMode = DataSourceUpdateMode.Never
                AddHandler box.Validating, Sub()
                                               If box.Modified Then box.Modified = False : bound.WriteValue()
                                           End Sub
            End If
            AddHandler src.PropertyChanged, Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                                                If String.IsNullOrEmpty(e.PropertyName) OrElse e.PropertyName = bound.BindingMemberInfo.BindingField Then bound.ReadValue()
                                            End Sub
        Next
        For Each c As Control In root.Controls
            Follow(c)
        Next
    End Sub
End Module
