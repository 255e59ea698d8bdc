''' <summary>
''' About box opened from Help. Title, version and copyright come from the assembly information.
''' </summary>
Public Class avVersion

    Private Sub avVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorFound

        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = String.Format("バージョン {0}", My.Application.Info.Version.ToString)
        Me.lblCopyright.Text = My.Application.Info.Copyright

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorFound:
        Resume ExitProc
    End Sub
End Class
