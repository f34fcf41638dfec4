''' <summary>
''' Main window of a TV and radio player backed by an ADODB database file: it runs a trial and
''' registration check, fills three channel trees from the tables, and plays the chosen channel in
''' the embedded media player control. Most database handlers open the shared connection `cn`, read
''' or write one recordset and close `cn` again before returning, so every call stands on its own.
''' Trial state is kept twice, in the `Lice` table and in values under HKCU\Software\Microsoft, and
''' `CheckLice` compares the two. A background thread, restarted by `Timer1` every minute, fetches
''' the banner image and its click target. `UpdateChannels` replaces the Countries, tv and radio
''' tables with data downloaded from a fixed URL.
''' </summary>
Public Class frmTV
    ''' <summary>
    ''' Passed as the first argument of `MyCript` whenever a stored tv or radio URL is decoded. It
    ''' stays False, so `MyCript` takes its `Len(s)` loop.
    ''' </summary>
    Dim dum As Boolean = False

    ''' <summary>
    ''' Reads the first row of the `LastSize` table, which `frmTV_ResizeEnd` writes, and applies it
    ''' as the window's size and position.
    ''' </summary>
    Private Sub SizeRestore()
        Dim rsTemp As New ADODB.Recordset
        cnOpen()
        rsTemp.Open("LastSize", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                ADODB.LockTypeEnum.adLockOptimistic)
        Me.Width = rsTemp.Fields("LastWidth").Value
        Me.Height = rsTemp.Fields("LastHeight").Value
        Me.Left = rsTemp.Fields("LastX").Value
        Me.Top = rsTemp.Fields("LastY").Value
        rsTemp.Close()
        cn.Close()
    End Sub

    ''' <summary>
    ''' Starts playing the fixed welcome video as soon as the URL is set, because autoStart is
    ''' switched on first.
    ''' </summary>
    Private Sub welcome()
        wmp1.settings.autoStart = True
        wmp1.URL = "http://www.media-updates.example/downloads/welcome.wmv"
    End Sub

    ''' <summary>
    ''' Order matters here: `strConnection` must be assigned before `CheckLice`, and `CheckLice`
    ''' runs before any other database call. The trees are filled only after the check, which can
    ''' end the process.
    ''' </summary>
    Private Sub frmTV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The banner thread runs at once, so the banner does not wait for the database work that
        ' follows.
        Call StartThreadLink()

        strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\zalvotia.dld;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        CheckLice()


        welcome()
        SizeRestore()


        tree1_fill()
        tree2_fill()
        tree3_fill()


        ' 60000 ms makes `Timer1_Tick` start a new banner fetch once a minute.
        Timer1.Interval = 60000
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' Decides whether the app runs as registered, as a trial, or shows `frmReg`. On the first run
    ''' it creates the only `Lice` row. If `Reg` is not the fixed registered string, it counts
    ''' distinct days of use in `Times` and in the RST1 registry value. Past the limit it forces
    ''' registration, and if the dialog does not set `SuccessReg` it stops the process with `End`.
    ''' Every path that continues shows the form and sets its title.
    ''' </summary>
    Private Sub CheckLice()

        Dim rsSerial As New ADODB.Recordset
        strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\zalvotia.dld;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        cnOpen()

        rsSerial.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)
        ' An empty `Lice` table means a first run, so a new row is built and then reopened, and
        ' the code below always has a current row to read.
        If rsSerial.EOF Then

            Dim odpoved As String = ""
            Dim pismeno1 As Single
            Dim pismeno2 As String

            ' Seeds `Rnd`, so each first run gets a different serial.
            Randomize()

1:          pismeno1 = Fix(Rnd() * 1000)
            pismeno2 = Trim(pismeno1)
            If Len(pismeno2) < 3 Then GoTo 1

            odpoved = odpoved & pismeno2

            ' Pieces are appended until the length reaches 21. That means seven three-digit
            ' pieces, so the serial is always 21 digits.
            If Len(odpoved) < 21 Then GoTo 1
            rsSerial.AddNew()
            rsSerial.Fields("Srl").Value = odpoved
            rsSerial.Fields("Act").Value = "0"
            rsSerial.Fields("reg").Value = "1532147517"
            ' A new row starts with zero days counted and today's date. The date test below
            ' therefore does not count the first day again.
            rsSerial.Fields("Times").Value = 0
            rsSerial.Fields("Date").Value = Date.Now.ToShortDateString
            rsSerial.Update()
            rsSerial.Close()
            cn.Close()

            cnOpen()
            rsSerial.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        End If

        ' `SerialNumber` is filled from the row on every path, including the registered one.
        SerialNumber = rsSerial.Fields("Srl").Value.ToString
        ' Only this exact `Reg` value counts as registered in the database. Any other value goes
        ' through the trial logic.
        If CStr(rsSerial.Fields("Reg").Value) <> "2135479017814532517" Then
            Dim r As Integer
            ' The registry counter is checked first, so a copied or reset database cannot extend
            ' the trial once RST1 has reached 5.
            r = CheckRegTrialTimes()
            If r >= 5 Then
                cn.Close()
                Dim x As New frmReg
                x.ShowDialog()
                If SuccessReg = True Then
                    AddRegRegistered()
                    Me.Text = "ZalvoTia, registered"
                    mnuRegister.Visible = False
                    mnuDatabase.Visible = True
                    mnuChannels.Visible = True
                    Me.Show()
                    Exit Sub
                Else
                    End
                End If

            End If

            If CStr(rsSerial.Fields("Date").Value) <> CStr(Date.Today) Then
                ' `Times` and the stored `Date` change only when the stored date differs from
                ' today, so `Times` counts days of use, not launches. Starting the app three times
                ' on one day adds 1.
                rsSerial.Fields("Times").Value = CInt(rsSerial.Fields("Times").Value) + 1
                rsSerial.Fields("Date").Value = Date.Today
                rsSerial.Update()
                rsSerial.Close()
                cn.Close()
                Try
                    ' The registry counter is raised together with the database counter. If the
                    ' RST key is missing, this throws and the process ends.
                    RegTrialTimesInc()
                Catch ex As Exception
                    End
                End Try
            Else
                rsSerial.Close()
                cn.Close()
            End If

            ' The row is read again after the update so that `TrialTimes` holds the stored count.
            cnOpen()
            rsSerial.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

            TrialTimes = rsSerial.Fields("Times").Value
            cn.Close()

            ' A count above 5 marks the trial as expired in the registry (RGG1 = 2) before the
            ' registration dialog opens. With `TrialTimes` = 6, the days-left text would otherwise
            ' be negative.
            If TrialTimes > 5 Then
                SetRegTrialExpired()
                Dim x2 As New frmReg
                x2.ShowDialog()
                If SuccessReg = True Then
                    AddRegRegistered()
                    Me.Text = "ZalvoTia, registered"
                    mnuRegister.Visible = False
                    mnuDatabase.Visible = True
                    mnuChannels.Visible = True
                    Me.Show()
                    Exit Sub
                Else
                    End
                End If
            Else
                ' RGG1 = 1 means a running trial. A missing value (0) creates the registry keys.
                ' RGG1 = 2 means expired and forces the dialog. With `TrialTimes` = 2, the title
                ' reads "... expired in 3 days".
                If CheckRegTrial() = 1 Then
                    Me.Text = "ZalvoTia, trial version, expired in " & 5 - TrialTimes & " days"
                    Exit Sub
                ElseIf CheckRegTrial() = 0 Then
                    AddRegTrial()
                    Me.Text = "ZalvoTia, trial version, expired in " & 5 - TrialTimes & " days"
                    Exit Sub
                ElseIf CheckRegTrial() = 2 Then
                    Dim x2 As New frmReg
                    x2.ShowDialog()
                    If SuccessReg = True Then
                        AddRegRegistered()
                        Me.Text = "ZalvoTia, registered"
                        mnuRegister.Visible = False
                        mnuDatabase.Visible = True
                        mnuChannels.Visible = True
                        Me.Show()
                        Exit Sub
                    Else
                        End
                    End If
                End If
            End If
        Else
            ' In the registered path the recordset is left open and only the connection is closed,
            ' before the title and menus switch to registered mode below.
            cn.Close()

        End If

        Me.Text = "ZalvoTia, registered"
        mnuRegister.Visible = False
        mnuDatabase.Visible = True
        mnuChannels.Visible = True
        Me.Show()


    End Sub


    ''' <summary>
    ''' Builds `tree1`: one root per visible country, in name order, with its visible tv channels as
    ''' children. Each node's `Name` holds the row ID, which the select and hide handlers later turn
    ''' back into an integer with `CInt`.
    ''' </summary>
    Private Sub tree1_fill()
        tree1.Nodes.Clear()
        tree1.ImageList = ImageList1

        Dim rsC As New ADODB.Recordset
        Dim SQLc As String = ""

        cnOpen()
        SQLc = "SELECT*FROM Countries WHERE Hidden=0 ORDER BY CountryName"
        rsC.Open(SQLc, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rsC.EOF

            Dim rootnode As New TreeNode()
            rootnode.Name = rsC.Fields("CountryID").Value
            rootnode.Text = rsC.Fields("CountryName").Value
            rootnode.ImageIndex = 0
            rootnode.SelectedImageIndex = 1

            Dim rs As New ADODB.Recordset
            Dim SQL As String = ""

            ' The country ID is read back from the node `Name` that was just assigned, so the
            ' inner query depends on `CountryID` being numeric.
            SQL = "SELECT*FROM tv WHERE CountryID=" & CInt(rootnode.Name) & " AND Hidden=0 ORDER BY TvName"

            rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                           ADODB.LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                Dim node As New TreeNode
                node.Name = rs.Fields("TvID").Value
                node.Text = rs.Fields("TvName").Value
                node.ImageIndex = 2
                node.SelectedImageIndex = 2
                rootnode.Nodes.Add(node)
                rs.MoveNext()
            Loop
            rs.Close()


            ' Countries are added even when they have no tv rows, so empty roots can appear in
            ' `tree1`, unlike `tree2`.
            tree1.Nodes.Add(rootnode)
            rsC.MoveNext()
        Loop

        rsC.Close()

        cn.Close()

    End Sub


    ''' <summary>
    ''' Same layout as `tree1_fill`, but it reads the radio table into `tree2`.
    ''' </summary>
    Private Sub tree2_fill()
        tree2.Nodes.Clear()
        tree2.ImageList = ImageList2

        Dim rsC As New ADODB.Recordset
        Dim SQLc As String = ""

        cnOpen()
        SQLc = "SELECT*FROM Countries WHERE Hidden=0 ORDER BY CountryName"
        rsC.Open(SQLc, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rsC.EOF

            Dim rootnode As New TreeNode()
            rootnode.Name = rsC.Fields("CountryID").Value
            rootnode.Text = rsC.Fields("CountryName").Value
            rootnode.ImageIndex = 0
            rootnode.SelectedImageIndex = 1

            Dim rs As New ADODB.Recordset
            Dim SQL As String = ""

            SQL = "SELECT*FROM radio WHERE CountryID=" & CInt(rootnode.Name) & " AND Hidden=0 ORDER BY RadioName"

            rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                           ADODB.LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                Dim node As New TreeNode
                node.Name = rs.Fields("RadioID").Value
                node.Text = rs.Fields("RadioName").Value
                node.ImageIndex = 2
                node.SelectedImageIndex = 2
                rootnode.Nodes.Add(node)
                rs.MoveNext()
            Loop
            rs.Close()


            ' A country is listed only when at least one visible radio station belongs to it.
            If rootnode.Nodes.Count > 0 Then tree2.Nodes.Add(rootnode)

            rsC.MoveNext()
        Loop

        rsC.Close()

        cn.Close()

    End Sub


    ''' <summary>
    ''' Lists the user's own channels as a flat list with no country roots. `Name` holds
    ''' `ChannelID`, which the edit, delete and select handlers use.
    ''' </summary>
    Private Sub tree3_fill()
        tree3.Nodes.Clear()
        tree3.ImageList = ImageList3

        Dim rs As New ADODB.Recordset
        Dim SQL As String = "SELECT*FROM userchannels ORDER BY ChannelName"
        cnOpen()
        rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        Do While Not rs.EOF
            Dim node As New TreeNode
            node.Name = rs.Fields("ChannelID").Value
            node.Text = rs.Fields("ChannelName").Value
            node.ImageIndex = 0
            tree3.Nodes.Add(node)
            rs.MoveNext()
        Loop

        cn.Close()

    End Sub


    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim x As New frmAbout
        x.ShowDialog()

    End Sub

    ''' <summary>
    ''' Manual registration from the menu. When the dialog sets `SuccessReg`, the registry is marked
    ''' registered and the registered-only menus are shown.
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        ' `Expired` is a shared flag that is cleared before the dialog opens.
        Expired = False
        Dim x As New frmReg
        x.ShowDialog()
        If SuccessReg = True Then
            AddRegRegistered()
            Me.Text = "ZalvoTia, registered"
            mnuRegister.Visible = False
            mnuDatabase.Visible = True
            mnuChannels.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the live database file from the startup folder to a path the user picks. Cancel
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub mnuBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackup.Click

        ' dialog
        SaveFileDialog1.FileName = "zalvotia.dld"
        SaveFileDialog1.Filter = "Database files (*.dld)|*.dld"

        Dim ret As DialogResult = SaveFileDialog1.ShowDialog()
        If ret = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim s As String = SaveFileDialog1.FileName
        FileCopy(Application.StartupPath & "\zalvotia.dld", s)

    End Sub

    ''' <summary>
    ''' Overwrites the live database with a file the user picks, after a Yes/No prompt.
    ''' </summary>
    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click

        ofd1.Filter = "Database files (*.dld)|*.dld"
        ofd1.FileName = "zalvotia.dld"
        Dim ret As DialogResult = ofd1.ShowDialog()
        If ret = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim f1 As String
        f1 = ofd1.FileName
        If f1 = "" Then Exit Sub

        ' The prompt language follows the UI culture: Czech and Russian have their own text, and
        ' every other culture gets English. Exactly one of the three prompts runs, and its answer
        ' replaces the `ShowDialog` result in `ret`.
        If Not {"cs-CZ", "ru-RU"}.Contains(Threading.Thread.CurrentThread.CurrentUICulture.ToString) Then ret = MessageBox.Show("Are you sure to copy '" & f1 & "' to '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then ret = MessageBox.Show("Určitě chcete zkopírovat  '" & f1 & "' do '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then ret = MessageBox.Show("Хотите скопировать  '" & f1 & "' в '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ret = Windows.Forms.DialogResult.No Then Exit Sub

        FileCopy(f1, Application.StartupPath & "\zalvotia.dld")

    End Sub

    ''' <summary>
    ''' Returns 1 or 2 from the RGG1 value. A missing key or value throws and gives 0. Any other
    ''' stored value also gives 0, which is the function's default return value.
    ''' </summary>
    Public Function CheckRegTrial() As Integer

        Dim version As String
        Try
            version = _
          Microsoft.Win32.Registry.CurrentUser _
          .OpenSubKey("Software") _
          .OpenSubKey("Microsoft") _
          .OpenSubKey("RGG") _
          .GetValue("RGG1").ToString()

            If version = "1" Then CheckRegTrial = 1 ' trial
            If version = "2" Then CheckRegTrial = 2 ' trial expirovano

        Catch ex As Exception
            CheckRegTrial = 0 'nenalezen
        End Try

    End Function

    ''' <summary>
    ''' Creates the RGG and RST keys and starts both values at 1. This is the first-trial state that
    ''' `CheckRegTrial` and `CheckRegTrialTimes` read.
    ''' </summary>
    Private Sub AddRegTrial()
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft", True).CreateSubKey("RGG")
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG1", 1)

        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft", True).CreateSubKey("RST")
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RST", True).SetValue("RST1", 1)
    End Sub

    ''' <summary>
    ''' Adds one to RST1. If the RST key is missing, `OpenSubKey` returns `Nothing` and this throws,
    ''' which `CheckLice` handles by ending the process.
    ''' </summary>
    Private Sub RegTrialTimesInc()
        Dim X As Integer
        X = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RST").GetValue("RST1")
        X = X + 1
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RST", True).SetValue("RST1", X)
    End Sub

    ''' <summary>
    ''' Returns the RST1 counter, or 0 when the key or value cannot be read. A missing value
    ''' therefore looks like a fresh trial.
    ''' </summary>
    Public Function CheckRegTrialTimes() As Integer
        Try
            Dim times As Integer = Microsoft.Win32.Registry.CurrentUser _
                                  .OpenSubKey("Software") _
                                  .OpenSubKey("Microsoft") _
                                  .OpenSubKey("RST") _
                                  .GetValue("RST1")

            CheckRegTrialTimes = times
        Catch ex As Exception
            CheckRegTrialTimes = 0
        End Try

    End Function

    ''' <summary>
    ''' Marks the trial as expired. RGG1 = 2 makes `CheckRegTrial` return 2.
    ''' </summary>
    Private Sub SetRegTrialExpired()
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG1", 2)
    End Sub

    ''' <summary>
    ''' Returns 1 only when RGG2 is "1", and 0 when it is missing or holds any other value.
    ''' </summary>
    Public Function CheckRegRegistered() As Integer

        Try
            Dim D As String = Microsoft.Win32.Registry.CurrentUser _
                                  .OpenSubKey("Software") _
                                  .OpenSubKey("Microsoft") _
                                  .OpenSubKey("RGG") _
                                  .GetValue("RGG2").ToString()
            Dim s As String = D
            If s = "1" Then CheckRegRegistered = 1 ' reg ok
        Catch ex As Exception
            CheckRegRegistered = 0
        End Try
    End Function

    ''' <summary>
    ''' Sets RGG2 = 1. The RGG key must already exist, because it is opened here and not created.
    ''' </summary>
    Private Sub AddRegRegistered()
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG2", 1)
    End Sub

    ''' <summary>
    ''' Plays the selected tv channel. The URL in the table is stored encoded, so it passes through
    ''' `MyCript` before it reaches the player.
    ''' </summary>
    Private Sub tree1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tree1.AfterSelect
        ' Root nodes are countries and have no URL, so selecting one does nothing.
        If tree1.SelectedNode.Parent Is Nothing Then Exit Sub
        Dim rsTv As New ADODB.Recordset
        Dim SQL As String = ""
        cnOpen()
        SQL = "SELECT*FROM tv WHERE TvID=" & CInt(tree1.SelectedNode.Name)
        rsTv.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        wmp1.settings.autoStart = True
        wmp1.URL = MyCript(dum, rsTv.Fields("TvURL").Value)
        rsTv.Close()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Radio counterpart of `tree1_AfterSelect`: it looks up `radioID` from the node `Name` and
    ''' decodes `RadioURL` the same way.
    ''' </summary>
    Private Sub tree2_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tree2.AfterSelect
        If tree2.SelectedNode.Parent Is Nothing Then Exit Sub
        Dim rsRadio As New ADODB.Recordset
        Dim SQL As String = ""
        cnOpen()
        SQL = "SELECT*FROM Radio WHERE radioID=" & CInt(tree2.SelectedNode.Name)
        rsRadio.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        wmp1.settings.autoStart = True
        wmp1.URL = MyCript(dum, rsRadio.Fields("RadioURL").Value)
        rsRadio.Close()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Double-clicking the player toggles full screen.
    ''' </summary>
    Private Sub wmp1_DoubleClickEvent(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_DoubleClickEvent) Handles wmp1.DoubleClickEvent
        If wmp1.fullScreen = False Then
            wmp1.fullScreen = True
        Else
            wmp1.fullScreen = False
        End If
    End Sub


    ''' <summary>
    ''' Opens the channel dialog and then rebuilds `tree3` from the table, so the new row shows up
    ''' in name order.
    ''' </summary>
    Private Sub AddUserChannel()

        Dim x As New frmAddChannel
        x.ShowDialog()
        tree3_fill()

    End Sub

    ''' <summary>
    ''' Loads the selected user channel into the shared `ChannelID`, `ChannelName` and `ChannelUrl`
    ''' fields before `frmAddChannel` opens, then refreshes `tree3`.
    ''' </summary>
    Private Sub EditUserChannel()
        Try
            ' `AddChannel` is False only while an edit is in progress. The `Finally` block
            ' restores True even if a step throws, such as when nothing is selected.
            AddChannel = False
            ChannelID = tree3.SelectedNode.Name

            Dim rs As New ADODB.Recordset
            Dim SQL As String = "SELECT*FROM userchannels WHERE ChannelID=" & ChannelID
            cnOpen()
            rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                           ADODB.LockTypeEnum.adLockOptimistic)

            ChannelName = rs.Fields("ChannelName").Value
            ChannelUrl = rs.Fields("ChannelURL").Value


            cn.Close()

            Dim x As New frmAddChannel
            x.ShowDialog()
            tree3_fill()
        Catch ex As Exception

        Finally
            AddChannel = True
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the selected user channel after a prompt in the UI culture's language. Any error,
    ''' including having no selected node, is caught and the method ends without a message.
    ''' </summary>
    Private Sub DeleteUserChannel()
        Dim ret As DialogResult
        Try
            ' `ret` starts as the default `DialogResult`, and one of the three culture checks
            ' always assigns it, so only an explicit No stops the delete.
            If Not {"cs-CZ", "ru-RU"}.Contains(Threading.Thread.CurrentThread.CurrentUICulture.ToString) Then ret = MessageBox.Show("Are you sure to delete '" & tree3.SelectedNode.Text & "' channel?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then ret = MessageBox.Show("Chcete odstranit kanál '" & tree3.SelectedNode.Text & "'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then ret = MessageBox.Show("Хотите удалить канал '" & tree3.SelectedNode.Text & "'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If ret = Windows.Forms.DialogResult.No Then Exit Sub

            Dim rs As New ADODB.Recordset
            Dim SQL As String = "SELECT*FROM userchannels WHERE ChannelID=" & CInt(tree3.SelectedNode.Name)
            cnOpen()
            rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                           ADODB.LockTypeEnum.adLockOptimistic)

            rs.Delete()
            rs.Update()
            rs.Close()
            cn.Close()

            ' The node is removed directly instead of rebuilding `tree3`, because the deleted row
            ' would be left out anyway.
            tree3.SelectedNode.Remove()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub cnmnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuAdd.Click
        AddUserChannel()
    End Sub

    Private Sub cnmnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuEdit.Click
        EditUserChannel()
    End Sub

    Private Sub cnmnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuDelete.Click
        DeleteUserChannel()
    End Sub

    ''' <summary>
    ''' User channel URLs are played as stored, without `MyCript`, unlike tv and radio URLs.
    ''' </summary>
    Private Sub tree3_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tree3.AfterSelect
        Dim rs As New ADODB.Recordset
        Dim SQL As String = ""
        cnOpen()
        SQL = "SELECT*FROM userchannels WHERE ChannelID=" & CInt(tree3.SelectedNode.Name)
        rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                       ADODB.LockTypeEnum.adLockOptimistic)

        wmp1.settings.autoStart = True
        wmp1.URL = rs.Fields("ChannelURL").Value
        rs.Close()
        cn.Close()

    End Sub

    ''' <summary>
    ''' Downloads the channel list and rewrites the Countries, tv and radio tables, or locks the
    ''' serial when the first entry says so. Network or parse errors are not caught here;
    ''' `mnuUpdate_Click` catches them.
    ''' </summary>
    Private Sub UpdateChannels()

        Dim objRequest As System.Net.WebRequest
        Dim objResponse As System.Net.WebResponse
        Dim objReader As System.IO.StreamReader
        Dim objSR As System.IO.Stream
        Dim objEnc As System.Text.Encoding

        objRequest = System.Net.WebRequest.Create("http://www.media-updates.example/update/gregtvupdate_encoded.aspx")
        objResponse = objRequest.GetResponse
        objSR = objResponse.GetResponseStream()
        objEnc = System.Text.Encoding.GetEncoding("utf-8")
        Dim values() As String

        objReader = New System.IO.StreamReader(objSR, objEnc)
        Dim stredni As String = objReader.ReadToEnd()
        objResponse.Close()
        ' The response is split on "<br>" into entries, for example
        ' "Countries<br>1;Name<br>Tv<br>5;1;Chan;url<br>Radio<br>7;1;Stn;url<br>End".
        values = Split(stredni, "<br>")
        Dim action As String = ""
        Dim value As String = ""
        Dim parts() As String
        Dim ii As Integer = 0
        Dim i As Integer

        action = values(0)
        ' "seriallocked" removes the `Lice` row, marks the trial expired and runs `CheckLice`
        ' again. That creates a fresh row and shows the registration dialog, whose failure ends
        ' the process.
        If action = "seriallocked" Then

            LiceClear()
            SetRegTrialExpired()
            CheckLice()

        Else

            cn.Open()

            Dim rsC As ADODB.Recordset
            Dim rs As ADODB.Recordset
            Dim rsr As ADODB.Recordset

            ' Each marker entry ("Countries", "Tv", "Radio") starts a section whose rows run up to
            ' the next marker. Every section first deletes all rows of its table and then adds the
            ' parsed rows.
            For i = 0 To values.Length - 1

                action = values(i)

                If action = "Countries" Then

                    ii = i + 1

                    rsC = New ADODB.Recordset
                    rsC.Open("Countries", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)

                    Do While Not rsC.EOF
                        rsC.Delete()
                        rsC.Update()
                        rsC.MoveNext()
                    Loop
                    rsC.Close()

                    rsC.Open("Countries", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)



                    ' A Countries row is "ID;Name". `value` is shared between sections, and the
                    ' loop stops at the "Tv" marker, so a Countries section must be followed by
                    ' "Tv".
                    Do Until value = "Tv"
                        value = values(ii)
                        If value = "Tv" Then Exit Do

                        parts = Split(value, ";")
                        rsC.AddNew()
                        rsC.Fields("CountryID").Value = parts(0)
                        rsC.Fields("CountryName").Value = parts(1)
                        rsC.Update()
                        ii = ii + 1
                    Loop

                    rsC.Close()


                    ' Setting `i` to `ii - 1` makes `Next` land exactly on the marker that ended
                    ' the section. The next pass then handles that marker. After "1;Name" at index
                    ' 2, "Tv" at index 3 is processed next.
                    i = ii - 1

                End If


                If action = "Tv" Then

                    ii = i + 1

                    rs = New ADODB.Recordset
                    rs.Open("tv", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)

                    Do While Not rs.EOF
                        rs.Delete()
                        rs.Update()
                        rs.MoveNext()
                    Loop
                    rs.Close()

                    rs.Open("tv", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)


                    ' A tv row is "TvID;CountryID;TvName;TvUrl", with the URL in the encoded form
                    ' that `tree1_AfterSelect` decodes. The loop runs until a "Radio" entry.
                    Do Until value = "Radio"
                        value = values(ii)
                        If value = "Radio" Then Exit Do

                        parts = Split(value, ";")
                        rs.AddNew()
                        rs.Fields("TvID").Value = parts(0)
                        rs.Fields("CountryID").Value = parts(1)
                        rs.Fields("TvName").Value = parts(2)
                        rs.Fields("TvUrl").Value = parts(3)
                        rs.Update()
                        ii = ii + 1
                    Loop

                    rs.Close()

                    i = ii - 1
                End If


                If action = "Radio" Then

                    ii = i + 1

                    rsr = New ADODB.Recordset
                    rsr.Open("radio", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)

                    Do While Not rsr.EOF
                        rsr.Delete()
                        rsr.Update()
                        rsr.MoveNext()
                    Loop
                    rsr.Close()

                    rsr.Open("radio", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                                       ADODB.LockTypeEnum.adLockOptimistic)


                    ' Radio rows have the same four-field layout, and the list must end with
                    ' "End". `value` starts this loop holding "Radio" from the tv section, which
                    ' is not "End", so the loop runs.
                    Do Until value = "End"
                        value = values(ii)
                        If value = "End" Then Exit Do

                        parts = Split(value, ";")
                        rsr.AddNew()
                        rsr.Fields("RadioID").Value = parts(0)
                        rsr.Fields("CountryID").Value = parts(1)
                        rsr.Fields("RadioName").Value = parts(2)
                        rsr.Fields("RadioUrl").Value = parts(3)
                        rsr.Update()
                        ii = ii + 1

                    Loop

                    rsr.Close()


                    i = ii - 1

                End If

            Next

            cn.Close()

        End If

    End Sub


    ''' <summary>
    ''' Deletes the current row of `Lice`, the only row `CheckLice` creates, so the next `CheckLice`
    ''' treats the app as newly installed.
    ''' </summary>
    Private Sub LiceClear()
        cn.Open()

        Dim rsl As ADODB.Recordset
        rsl = New ADODB.Recordset
        rsl.Open("Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                           ADODB.LockTypeEnum.adLockOptimistic)

        rsl.Delete()
        rsl.Update()

        rsl.Close()

        cn.Close()
    End Sub

    Private Sub mnuTrayHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayHide.Click
        Me.Hide()
    End Sub

    Private Sub mnuTrayShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayShow.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub


    ''' <summary>
    ''' Saves the size and position into the single `LastSize` row after each resize or move.
    ''' `SizeRestore` reads them at the next start.
    ''' </summary>
    Private Sub frmTV_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        Dim rsTemp As New ADODB.Recordset
        cnOpen()
        rsTemp.Open("LastSize", cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                                ADODB.LockTypeEnum.adLockOptimistic)

        rsTemp.Fields("LastWidth").Value = Me.Width
        rsTemp.Fields("LastHeight").Value = Me.Height
        rsTemp.Fields("LastX").Value = Me.Left
        rsTemp.Fields("LastY").Value = Me.Top
        rsTemp.Update()
        rsTemp.Close()
        cn.Close()

    End Sub

    Private Sub mnuTrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayExit.Click
        End
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Minimizing hides the window. It comes back through the tray menu or by double-clicking the
    ''' tray icon, both of which restore the Normal state.
    ''' </summary>
    Private Sub frmTV_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub

    Private Sub mnuHideTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHideTv.Click
        HideSelectedTv()
    End Sub

    ''' <summary>
    ''' Hides the selected `tree1` entry by setting `Hidden` = 1 in its table and removes the node
    ''' right away. Errors, including having no selection, are ignored.
    ''' </summary>
    Private Sub HideSelectedTv()
        Dim rs As ADODB.Recordset
        Dim SQL As String
        Try


            ' A root node is a country. The flag goes into the shared Countries table, so the
            ' country also drops out of `tree2` the next time it is filled.
            If tree1.SelectedNode.Parent Is Nothing Then

                SQL = ""
                rs = New ADODB.Recordset

                SQL = "SELECT*FROM Countries WHERE CountryID=" & CInt(tree1.SelectedNode.Name)

                cn.Open()
                rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                               ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Hidden").Value = 1
                rs.Update()
                rs.Close()
                cn.Close()

                tree1.SelectedNode.Remove()
            Else

                SQL = ""
                rs = New ADODB.Recordset

                SQL = "SELECT*FROM tv WHERE TvID=" & CInt(tree1.SelectedNode.Name)

                cn.Open()
                rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                               ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Hidden").Value = 1
                rs.Update()
                rs.Close()
                cn.Close()

                tree1.SelectedNode.Remove()

            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Clears `Hidden` on every row of Countries, tv and radio, then rebuilds both channel trees so
    ''' the hidden entries reappear.
    ''' </summary>
    Private Sub ShowAll()
        Dim rs As ADODB.Recordset
        Dim SQL As String
        SQL = ""
        rs = New ADODB.Recordset

        cn.Open()

        SQL = "SELECT*FROM Countries"

        rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                         ADODB.LockTypeEnum.adLockOptimistic)

        Do Until rs.EOF
            rs.Fields("Hidden").Value = 0
            rs.Update()
            rs.MoveNext()
        Loop

        rs.Close()

        ' ----

        SQL = "SELECT*FROM tv"

        rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                         ADODB.LockTypeEnum.adLockOptimistic)

        Do Until rs.EOF
            rs.Fields("Hidden").Value = 0
            rs.Update()
            rs.MoveNext()
        Loop

        rs.Close()

        ' ----

        SQL = "SELECT*FROM radio"

        rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                         ADODB.LockTypeEnum.adLockOptimistic)

        Do Until rs.EOF
            rs.Fields("Hidden").Value = 0
            rs.Update()
            rs.MoveNext()
        Loop

        rs.Close()

        ' ----

        cn.Close()

        tree1_fill()
        tree2_fill()

    End Sub


    Private Sub mnuShowTv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowTv.Click
        ShowAll()
    End Sub

    Private Sub cnmnuHideRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuHideRadio.Click
        HideSelectedRadio()
    End Sub


    ''' <summary>
    ''' Radio counterpart of `HideSelectedTv`: a root hides the whole country in both trees, and a
    ''' leaf hides one station.
    ''' </summary>
    Private Sub HideSelectedRadio()

        Dim rs As ADODB.Recordset
        Dim SQL As String
        Try

            If tree2.SelectedNode.Parent Is Nothing Then

                SQL = ""
                rs = New ADODB.Recordset

                SQL = "SELECT*FROM Countries WHERE CountryID=" & CInt(tree2.SelectedNode.Name)

                cn.Open()
                rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                               ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Hidden").Value = 1
                rs.Update()
                rs.Close()
                cn.Close()

                tree2.SelectedNode.Remove()
            Else

                SQL = ""
                rs = New ADODB.Recordset

                SQL = "SELECT*FROM radio WHERE RadioID=" & CInt(tree2.SelectedNode.Name)

                cn.Open()
                rs.Open(SQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, _
                               ADODB.LockTypeEnum.adLockOptimistic)

                rs.Fields("Hidden").Value = 1
                rs.Update()
                rs.Close()
                cn.Close()

                tree2.SelectedNode.Remove()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cnmnuShowRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnmnuShowRadio.Click
        ShowAll()
    End Sub

    ''' <summary>
    ''' Refreshes both trees only after a successful update. Any exception from the download or the
    ''' table rewrite shows the connection message instead.
    ''' </summary>
    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click

        Try
            UpdateChannels()
            tree1_fill()
            tree2_fill()
            MessageBox.Show("Channels list was updated successfully", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch ex As Exception
            MessageBox.Show("Connection problem. Try again later", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End Try

    End Sub

    ''' <summary>
    ''' Holds the banner thread. Only slot 0 is used, and each start replaces it with a new thread.
    ''' </summary>
    Private threadlink() As Threading.Thread = New Threading.Thread(1) {}
    Private bannerError As String

    ''' <summary>
    ''' Runs `getBannerLink` off the UI thread. Because `IsBackground` is True, a fetch still
    ''' running does not keep the process alive when the app exits.
    ''' </summary>
    Public Sub StartThreadLink()
        threadlink(0) = New System.Threading.Thread(AddressOf getBannerLink)
        threadlink(0).Priority = Threading.ThreadPriority.Normal
        threadlink(0).IsBackground = True
        threadlink(0).Start()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so every UI change goes through `BeginInvoke`, while `bannerlink`
    ''' is written directly for `PictureBox1_Click` to read.
    ''' </summary>
    Private Sub getBannerLink()

        Try

            ' `ImageLocation` makes the picture box load the banner image itself. Only the
            ' assignment is marshalled to the UI thread.
            PictureBox1.BeginInvoke(New MethodInvoker(Sub() PictureBox1.ImageLocation = "http://www.media-updates.example/downloads/banner.jpg"))

            Dim objRequest As System.Net.WebRequest
            Dim objResponse As System.Net.WebResponse
            Dim objReader As System.IO.StreamReader
            Dim objSR As System.IO.Stream
            Dim objEnc As System.Text.Encoding

            objRequest = System.Net.WebRequest.Create("http://www.media-updates.example/downloads/bannerlink.txt")
            objResponse = objRequest.GetResponse
            objSR = objResponse.GetResponseStream()
            objEnc = System.Text.Encoding.GetEncoding("utf-8")

            objReader = New System.IO.StreamReader(objSR, objEnc)
            bannerlink = objReader.ReadToEnd()
            objResponse.Close()

        Catch ex As Exception
            ' A message box appears only when the error text differs from the last one. A network
            ' outage repeating every minute is therefore reported once until a different error
            ' occurs.
            If ex.Message <> bannerError Then PictureBox1.BeginInvoke(New MethodInvoker(Sub() MessageBox.Show(ex.Message)))
            bannerError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Opens the banner's target in the browser. `bannerlink` may still be `Nothing` before the
    ''' first fetch, so it is treated as empty, and nothing happens.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Dim link As String = If(bannerlink, "").Trim()
        If Not Uri.IsWellFormedUriString(link, UriKind.Absolute) OrElse Not link.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then Exit Sub
        ' The link is put in quotes and appended to a fixed browser executable path. If that file
        ' is missing, `Shell` throws and the click is ignored.
        Dim sIE As String = "c:/program files/internet explorer/iexplore """ & link & """"
        Try
            Shell(sIE, AppWinStyle.NormalFocus)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        StartThreadLink()
    End Sub

    Private Sub wmp1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wmp1.Enter

    End Sub

    ''' <summary>
    ''' Encodes or decodes by XOR-ing each character of `s` with the character at the same position
    ''' in `key`. Applying it twice gives back the input. For example, a character code of 104 XOR a
    ''' key code of 55 gives 95, and 95 XOR 55 gives 104 again.
    ''' </summary>
    Public Function MyCript(ByVal dum As Boolean, ByVal s As String) As String

        Dim key As String = "74995456532423365688619564839264929369239692364926346230002372242342323238743666364346873499239923936992359593349344934934934987436836426341266262632493247394592364346565"
        Dim t As String

        Dim i As Integer

        ' Both branches exit once `i` reaches `Len(s)`, so for any `s` no longer than `key` they
        ' give the same result.
        If dum = True Then

            For i = 1 To Len(key)
                t = t & Chr(Asc(Mid(s, i, 1)) Xor Asc(Mid(key, i, 1)))
                If i >= Len(s) Then Exit For
            Next
        Else

            For i = 1 To Len(s)
                t = t & Chr(Asc(Mid(s, i, 1)) Xor Asc(Mid(key, i, 1)))
                If i >= Len(s) Then Exit For
            Next

        End If

        Return t

    End Function

End Class
