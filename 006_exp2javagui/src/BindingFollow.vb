''' <summary>
''' Mono's data binding does not listen to INotifyPropertyChanged, so a control bound to an
''' options object kept its old value when code set the property. Follow makes every binding of
''' a control and its children read the value again when the source raises PropertyChanged for it.
''' </summary>
Module BindingFollow
    Public Sub Follow(ByVal root As Control)
        For Each b As Binding In root.DataBindings
            Dim bound As Binding = b
            Dim src As System.ComponentModel.INotifyPropertyChanged = TryCast(b.DataSource, System.ComponentModel.INotifyPropertyChanged)
            If src Is Nothing Then Continue For
            AddHandler src.PropertyChanged, Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                                                If String.IsNullOrEmpty(e.PropertyName) OrElse e.PropertyName = bound.BindingMemberInfo.BindingField Then bound.ReadValue()
                                            End Sub
        Next
        For Each c As Control In root.Controls
            Follow(c)
        Next
    End Sub
End Module
