''' <summary>
''' Registers the copy: loading clears SuccessReg, shows SerialNumber and shows lblExpired only when
''' Expired is True. Register warns and stops on an empty code; otherwise it sends the serial and
''' the code, each URL-escaped, to the vendor's registration page, and any exception there ends in a
''' connection message. Only the exact reply "registered" goes on: a fixed value is written to Reg
''' in the first row of Lice on the shared connection, SuccessReg becomes True and the form closes.
''' Every other path leaves SuccessReg False.
''' </summary>
Public Class frmReg

    Private Sub frmReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SuccessReg = False
        txtSerial.Text = SerialNumber
        lblExpired.Visible = Expired
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If txtCode.Text = "" Then
            MessageBox.Show("Enter the registration code", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim answer As String = ""
        Try
            Dim client As New System.Net.WebClient
            answer = client.DownloadString("http://www.media-updates.example/update/register.aspx?serial=" & _
                                           Uri.EscapeDataString(SerialNumber) & "&code=" & Uri.EscapeDataString(txtCode.Text))
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End Try

        If answer <> "registered" Then
            MessageBox.Show("The registration code was refused", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim rs As New ADODB.Recordset
        cnOpen()
        rs.Open("Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                           ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("Reg").Value = "2135479017814532517"
        rs.Update()
        rs.Close()
        cn.Close()

        SuccessReg = True
        Me.Close()
    End Sub
End Class
