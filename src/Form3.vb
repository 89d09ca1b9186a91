''' <summary>
''' The About dialog: the program's name and version from the assembly, closed with its button or
''' its close box.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim info As New Label
        Dim ok As New Button
        info.Text = My.Application.Info.ProductName & vbCrLf & "Version " & My.Application.Info.Version.ToString
        info.SetBounds(12, 12, 260, 40)
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.SetBounds(197, 60, 75, 23)
        Controls.AddRange(New Control() {info, ok})
        AcceptButton = ok
        ClientSize = New Size(284, 95)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = "About " & My.Application.Info.Title
    End Sub
End Class
