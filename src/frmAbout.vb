''' <summary>
''' Shows the program name with the assembly version, and "Registered" only when
''' frmTV.CheckRegRegistered returns 1, else "Trial version".
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.Text = "ZalvoTia " & My.Application.Info.Version.ToString()
        If frmTV.CheckRegRegistered() = 1 Then
            lblReg.Text = "Registered"
        Else
            lblReg.Text = "Trial version"
        End If
    End Sub
End Class
