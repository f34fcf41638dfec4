''' <summary>
''' Adds or edits one user channel: with AddChannel False the boxes start from ChannelName and
''' ChannelUrl, so the caller sets those, and ChannelID, before showing the form. Save keeps the
''' form open with a warning if either box is empty. Otherwise it opens userchannels on the shared
''' connection cn, appends a row or steps forward to the one with the matching ChannelID, writes
''' name and address, updates, then closes recordset, connection and form.
''' </summary>
Public Class frmAddChannel

    Private Sub frmAddChannel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If AddChannel = False Then
            txtName.Text = ChannelName
            txtUrl.Text = ChannelUrl
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtName.Text = "" Or txtUrl.Text = "" Then
            MessageBox.Show("Enter the channel's name and address", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim rs As New ADODB.Recordset
        cnOpen()
        rs.Open("userchannels", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)
        If AddChannel = True Then
            rs.AddNew()
        Else
            Do Until rs.Fields("ChannelID").Value = ChannelID
                rs.MoveNext()
            Loop
        End If
        rs.Fields("ChannelName").Value = txtName.Text
        rs.Fields("ChannelURL").Value = txtUrl.Text
        rs.Update()
        rs.Close()
        cn.Close()

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
