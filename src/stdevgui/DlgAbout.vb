''' <summary>
''' The about box of every program: title, version, description and copyright of the running
''' program, read from My.Application.Info, and an OK button.
''' </summary>
Public Class DlgAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim info As ApplicationServices.AssemblyInfo = My.Application.Info
        Me.Text = String.Format("About {0}", info.Title)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        ' The form sizes itself around the layout panel, growing or shrinking as needed, so the
        ' dialog fits whatever lines are shown.
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.Padding = New Padding(12)

        Dim layout As New FlowLayoutPanel()
        layout.FlowDirection = FlowDirection.TopDown
        layout.AutoSize = True
        For Each line As String In New String() {info.Title, String.Format("Version {0}", info.Version), info.Description, info.Copyright}
            If String.IsNullOrEmpty(line) Then Continue For
            Dim lbl As New Label()
            lbl.AutoSize = True
            lbl.Text = line
            lbl.Margin = New Padding(3, 3, 3, 6)
            layout.Controls.Add(lbl)
        Next

        Dim btnOK As New Button()
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        layout.Controls.Add(btnOK)
        Me.Controls.Add(layout)
        ' OK is both the accept and the cancel button, so Enter and Esc each close the dialog with
        ' DialogResult.OK.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
    End Sub
End Class
