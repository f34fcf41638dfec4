''' <summary>
''' Drives the program's real forms through Harness, which gives each Test sub a fresh database and
''' registry. Tests add rows with Exec, open the main window with Start and queue one Answer per
''' modal window before the click that opens it, because that click returns only once the windows
''' close. Checks read both controls and database rows. Server replies come through the proxy in
''' http_proxy, or are made to fail through a local port with no listener. Trial and lock cases run
''' the test assembly as a child process with its own HOME, so the program can end itself.
''' </summary>
Public Module Tests

    ''' <summary>
    ''' Gives the TV and radio trees one country node holding one channel each, which the tests
    ''' reach as Nodes(0).Nodes(0).
    ''' </summary>
    Private Sub Seed()
        Exec("INSERT INTO Countries (CountryID, CountryName) VALUES (@p0, @p1)", 1, "Czech Republic")
        Exec("INSERT INTO tv (TvID, CountryID, TvName, TvUrl) VALUES (@p0, @p1, @p2, @p3)", 1, 1, "Prague One", "x")
        Exec("INSERT INTO radio (RadioID, CountryID, RadioName, RadioUrl) VALUES (@p0, @p1, @p2, @p3)", 1, 1, "Radio Bohemia", "y")
    End Sub

    Public Sub TestWindowOpensAtLastSizeWithTreesFilled()
        Seed()
        Exec("INSERT INTO userchannels (ChannelName, ChannelUrl) VALUES (@p0, @p1)", "Mine", "http://mine.example/")
        ' The UPDATE has no WHERE, so whatever rows the fresh schema keeps in LastSize take X 30,
        ' Y 20, 700 by 500.
        Exec("UPDATE LastSize SET LastWidth = @p0, LastHeight = @p1, LastX = @p2, LastY = @p3", 700, 500, 30, 20)
        Dim f As frmTV = Start()
        ' Equal compares ToString texts, so all four numbers are checked at once as
        ' {X=30,Y=20,Width=700,Height=500}.
        Equal(New Drawing.Rectangle(30, 20, 700, 500), f.Bounds)
        ' TV and radio channels sit under their country node, while the user's own channels are
        ' top-level nodes of tree3.
        Equal("Prague One", f.tree1.Nodes(0).Nodes(0).Text)
        Equal("Radio Bohemia", f.tree2.Nodes(0).Nodes(0).Text)
        Equal("Mine", f.tree3.Nodes(0).Text)
        ' With no channel chosen the player starts on the welcome address from the update server,
        ' and Timer1 ticks once a minute.
        Equal("http://www.media-updates.example/downloads/welcome.wmv", f.wmp1.URL)
        Equal(60000, f.Timer1.Interval)
    End Sub

    Public Sub TestMyChannelsAddEditPlayDelete()
        Dim f As frmTV = Start()
        ' The lambda takes frmAddChannel, so if another window opened first the cast would throw;
        ' Harness stores that in answerError, closes the window and fails the test.
        Answer(Sub(d As frmAddChannel)
                   ' An empty name shows the form came up in add mode rather than filled from an
                   ' earlier channel.
                   Equal("", d.txtName.Text)
                   d.txtName.Text = "Mine"
                   d.txtUrl.Text = "http://mine.example/a"
                   d.btnSave.PerformClick()
               End Sub)
        f.cnmnuAdd.PerformClick()
        ' Selecting the new channel on its tab must put its address into the player.
        f.TabControl1.SelectedTab = f.TabPage3
        f.tree3.SelectedNode = f.tree3.Nodes(0)
        Equal("http://mine.example/a", f.wmp1.URL)

        ' Edit must open the same form filled from the selected channel; only the name changes, so
        ' the address is kept.
        Answer(Sub(d As frmAddChannel)
                   Equal("Mine", d.txtName.Text)
                   Equal("http://mine.example/a", d.txtUrl.Text)
                   d.txtName.Text = "Mine 2"
                   d.btnSave.PerformClick()
               End Sub)
        f.cnmnuEdit.PerformClick()
        ' The edit rewrites the existing row found by ChannelID, and the tree must show the new
        ' name.
        Equal("Mine 2", Exec("SELECT ChannelName FROM userchannels"))
        Equal("Mine 2", f.tree3.Nodes(0).Text)

        ' Delete acts on the selected node; answering No to the confirmation keeps the row, Yes
        ' removes both row and node.
        f.tree3.SelectedNode = f.tree3.Nodes(0)
        ' Setting DialogResult on a modal box closes it with that result.
        Answer(Sub(m) m.DialogResult = DialogResult.No)
        f.cnmnuDelete.PerformClick()
        Equal(1, Exec("SELECT COUNT(*) FROM userchannels"))
        Answer(Sub(m) m.DialogResult = DialogResult.Yes)
        f.cnmnuDelete.PerformClick()
        Equal(0, Exec("SELECT COUNT(*) FROM userchannels"))
        Equal(0, f.tree3.Nodes.Count)
    End Sub

    Public Sub TestEmptyChannelNameSavesNothing()
        Dim f As frmTV = Start()
        Dim said As String = ""
        ' Two answers in order: the add form, then the warning its Save raises while the form
        ' stays open; the form is closed by hand after the click because Save leaves it open.
        Answer(Sub(d As frmAddChannel)
                   d.txtUrl.Text = "http://mine.example/"
                   d.btnSave.PerformClick()
                   d.Close()
               End Sub, Sub(m)
                            said = MessageText(m)
                            m.Close()
                        End Sub)
        f.cnmnuAdd.PerformClick()
        Equal("Enter the channel's name and address", said)
        ' An empty name must leave userchannels without any row.
        Equal(0, Exec("SELECT COUNT(*) FROM userchannels"))
    End Sub

    Public Sub TestHideAndShowAll()
        Seed()
        Dim f As frmTV = Start()
        ' Hiding a selected channel sets Hidden on its tv row and removes it from the tree,
        ' leaving its country node empty.
        f.tree1.SelectedNode = f.tree1.Nodes(0).Nodes(0)
        f.mnuHideTv.PerformClick()
        Equal(1, Exec("SELECT Hidden FROM tv"))
        Equal(0, f.tree1.Nodes(0).Nodes.Count)
        ' The URL is cleared so the next check shows that selecting a country node plays nothing.
        f.wmp1.URL = ""
        f.tree1.SelectedNode = f.tree1.Nodes(0)
        Equal("", f.wmp1.URL)
        ' With the country node selected, the same menu removes the country from tree1.
        f.mnuHideTv.PerformClick()
        Equal(0, f.tree1.Nodes.Count)
        f.TabControl1.SelectedTab = f.TabPage2
        f.tree2.SelectedNode = f.tree2.Nodes(0)
        ' The radio tab's context menu hides the selected country, so the only Countries row holds
        ' Hidden = 1.
        f.cnmnuHideRadio.PerformClick()
        Equal(1, Exec("SELECT Hidden FROM Countries"))
        Equal(0, f.tree2.Nodes.Count)

        ' SUM runs per table; with one seeded row in each none is empty, so the total is a number,
        ' and 0 means Show cleared Hidden in all three tables, not only radio.
        f.cnmnuShowRadio.PerformClick()
        Equal(0, Exec("SELECT (SELECT SUM(Hidden) FROM Countries) + (SELECT SUM(Hidden) FROM tv) + (SELECT SUM(Hidden) FROM radio)"))
        Equal("Prague One", f.tree1.Nodes(0).Nodes(0).Text)
        Equal("Radio Bohemia", f.tree2.Nodes(0).Nodes(0).Text)
    End Sub

    Public Sub TestBackupAndRestoreCopyTheProgramsDatabase()
        Dim f As frmTV = Start()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        ' The backup is expected in the current directory under the database's own file name, so
        ' an empty temp folder is made current first.
        Environment.CurrentDirectory = folder
        Exec("INSERT INTO userchannels (ChannelName, ChannelUrl) VALUES (@p0, @p1)", "Saved", "http://saved.example/")
        ' The file dialog's AcceptButton confirms it with the suggested name.
        Answer(Sub(d) d.AcceptButton.PerformClick())
        f.mnuBackup.PerformClick()
        Dim backup As String = IO.Path.Combine(folder, "zalvotia.dld")
        ' Equal compares strings, so Base64 texts make this a byte-for-byte check of the copy.
        Equal(Convert.ToBase64String(IO.File.ReadAllBytes(Db)), Convert.ToBase64String(IO.File.ReadAllBytes(backup)))

        ' Removing the channel after the backup lets the restore prove itself by bringing "Saved"
        ' back.
        Exec("DELETE FROM userchannels")
        Dim said As String = ""
        ' Under a German UI culture the confirmation must still start with the program's English
        ' wording and a Yes result must still count; the culture goes back to en-US before the
        ' checks.
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
        Answer(Sub(d) d.AcceptButton.PerformClick(), Sub(m)
                                                          said = MessageText(m)
                                                          m.DialogResult = DialogResult.Yes
                                                      End Sub)
        f.mnuRestore.PerformClick()
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Equal(True, said.StartsWith("Are you sure to copy"))
        Equal("Saved", Exec("SELECT ChannelName FROM userchannels"))
    End Sub

    Public Sub TestResizeIsStoredInLastSize()
        Dim f As frmTV = Start()
        f.Bounds = New Drawing.Rectangle(50, 60, 640, 480)
        ' Setting Bounds in code raises no ResizeEnd, so OnResizeEnd is invoked through
        ' reflection; the form must then store width, height, X and Y.
        CallProtected(f, "OnResizeEnd")
        ' SQLite's || joins the four values, so 640 by 480 at 50,60 reads "640 480 50 60".
        Equal("640 480 50 60", Exec("SELECT LastWidth || ' ' || LastHeight || ' ' || LastX || ' ' || LastY FROM LastSize"))
    End Sub

    Public Sub TestTrayMenuHideAndShowAndMinimise()
        Dim f As frmTV = Start()
        ' Hide takes effect at once, while Show and minimising are checked with WaitFor, which
        ' pumps messages for up to five seconds until the window changes.
        f.mnuTrayHide.PerformClick()
        Equal(False, f.Visible)
        f.mnuTrayShow.PerformClick()
        WaitFor(Function() f.Visible)
        ' Minimising must hide the window from the screen.
        f.WindowState = FormWindowState.Minimized
        WaitFor(Function() Not f.Visible)
    End Sub

    Public Sub TestPlayerDoubleClickTogglesFullScreen()
        Dim f As frmTV = Start()
        ' OnDoubleClick on the stub player raises its DoubleClickEvent, which the main window must
        ' answer by flipping fullScreen; a second call sets it back to False.
        CallProtected(f.wmp1, "OnDoubleClick")
        Equal(True, f.wmp1.fullScreen)
        CallProtected(f.wmp1, "OnDoubleClick")
        Equal(False, f.wmp1.fullScreen)
    End Sub

    Public Sub TestAboutShowsNameAndVersion()
        Dim f As frmTV = Start()
        Dim text As String = ""
        Answer(Sub(d As frmAbout)
                   text = d.lblName.Text
                   d.Close()
               End Sub)
        f.mnuAbout.PerformClick()
        ' frmAbout appends My.Application.Info.Version, which this build must report as 1.0.0.0.
        Equal("ZalvoTia 1.0.0.0", text)
    End Sub

    ''' <summary>
    ''' Clicks the update menu and returns the text of the one message box it shows, which the
    ''' answer reads and closes.
    ''' </summary>
    Private Function Update(ByVal f As frmTV) As String
        Dim said As String = ""
        Answer(Sub(m)
                   said = MessageText(m)
                   m.Close()
               End Sub)
        f.mnuUpdate.PerformClick()
        Return said
    End Function

    Public Sub TestUpdateReplacesTheListsAndChannelsPlayDecoded()
        Seed()
        Dim f As frmTV = Start()
        ' The server's list replaces the tables: tv ends with three rows, and Czech Republic,
        ' seeded before, still appears once in Countries.
        Equal("Channels list was updated successfully", Update(f))
        Equal(3, Exec("SELECT COUNT(*) FROM tv"))
        ' Slovakia shows in the TV tree but not in the radio tree, so each tab lists its own set
        ' of countries.
        Equal("Austria Czech Republic Slovakia", String.Join(" ", f.tree1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
        Equal("Austria Czech Republic", String.Join(" ", f.tree2.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
        Equal(1, Exec("SELECT COUNT(*) FROM Countries WHERE CountryName = @p0", "Czech Republic"))

        ' Addresses arrive encoded by MediaUpdates.Encode, so a plain address in the player shows
        ' the main window decodes it when a channel is selected.
        f.tree1.SelectedNode = f.tree1.Nodes(1).Nodes(0)
        Equal("mms://tv.example.cz/prague-one", f.wmp1.URL)
        f.TabControl1.SelectedTab = f.TabPage2
        f.tree2.SelectedNode = f.tree2.Nodes(0).Nodes(0)
        Equal("http://radio.example.at/alps.mp3", f.wmp1.URL)
    End Sub

    Public Sub TestUpdateWithoutTheServerKeepsTheLists()
        Seed()
        Dim f As frmTV = Start()
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' A proxy on local port 9, where nothing is expected to listen, makes the download fail;
        ' the earlier proxy is restored even if a check throws.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Try
            Equal("Connection problem. Try again later", Update(f))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        ' A failed download must leave the seeded tables and trees as they were.
        Equal("Prague One", Exec("SELECT TvName FROM tv"))
        Equal("Radio Bohemia", f.tree2.Nodes(0).Nodes(0).Text)
    End Sub

    Public Sub TestBannerAndItsLinkComeFromTheServer()
        ' Cleared first, so the wait ends only on a link fetched by this start.
        bannerlink = Nothing
        ' With cross-thread checks on, setting PictureBox1 from the banner's own thread would
        ' throw, so an image that does appear shows the result reached the UI thread.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim f As frmTV = Start()
        WaitFor(Function() bannerlink IsNot Nothing AndAlso f.PictureBox1.Image IsNot Nothing)
        Control.CheckForIllegalCrossThreadCalls = False
        Equal("http://www.media-updates.example/", bannerlink.Trim())
    End Sub

    Public Sub TestBannerFailureIsToldOnceNotEveryMinute()
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Dim boxes As Integer
        Dim count As Action(Of Form) = Sub(m)
                                           boxes += 1
                                           m.Close()
                                       End Sub
        ' Two answers are queued though only one box may appear, so a second message is counted
        ' and closed instead of blocking.
        Answer(count, count)
        Try
            Dim f As frmTV = Start()
            WaitFor(Function() boxes = 1)
            ' StartThreadLink runs the banner fetch again in place of a later timer tick; no
            ' second box may show in the next two seconds.
            f.StartThreadLink()
            Dim until As Date = Date.Now.AddSeconds(2)
            ' The condition only turns true at the deadline, so this just pumps messages for two
            ' seconds, inside WaitFor's five-second limit.
            WaitFor(Function() Date.Now > until)
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        Equal(1, boxes)
    End Sub

    Public Sub TestRegistrationNeedsACodeAndTheServerRefusesIt()
        Dim f As frmTV = Start()
        Dim said As New List(Of String)
        ' Three answers: the register form, then the empty-code warning, then the refusal, both
        ' raised from inside the form's own clicks in that order.
        Answer(Sub(d As frmReg)
                   d.btnRegister.PerformClick()
                   d.txtCode.Text = "1234-5678"
                   d.btnRegister.PerformClick()
                   d.Close()
               End Sub, Sub(m)
                            said.Add(MessageText(m))
                            m.Close()
                        End Sub, Sub(m)
                                     said.Add(MessageText(m))
                                     m.Close()
                                 End Sub)
        f.mnuRegister.PerformClick()
        Equal("Enter the registration code|The registration code was refused", String.Join("|", said))
        ' A refused code leaves SuccessReg False and the register menu still available.
        Equal(False, SuccessReg)
        Equal(True, f.mnuRegister.Available)
    End Sub

    ''' <summary>
    ''' OpenSubKey gives Nothing for a key that is not there, so GetValue then throws and the
    ''' calling test fails.
    ''' </summary>
    Private Function Registry(ByVal key As String, ByVal name As String) As Object
        Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\" & key).GetValue(name)
    End Function

    Public Sub TestFirstStartMakesASerialAndShowsTheTrialTitle()
        Dim f As frmTV = Start()
        ' The title shows 5 minus Times: Times 0 gives 5 days here, Times 1 gives 4 in the next
        ' test.
        Equal("ZalvoTia, trial version, expired in 5 days", f.Text)
        Dim serial As String = Exec("SELECT Srl FROM Lice")
        ' The first start makes a serial of at least 21 characters, all digits.
        Equal(True, serial.Length >= 21 AndAlso serial.All(Function(c) Char.IsDigit(c)))
        Equal(0, Exec("SELECT Times FROM Lice"))
        ' The first start also writes RGG1 = 1 under the RGG key.
        Equal(1, Registry("RGG", "RGG1"))
    End Sub

    Public Sub TestEachNewDayCountsOneTrialDay()
        Start().Dispose()
        ' Moving the stored Date back a day makes the next start count a new trial day: Times goes
        ' from 0 to 1 and RST1 to 2.
        Exec("UPDATE Lice SET Date = @p0", Date.Today.AddDays(-1))
        Start().Dispose()
        Equal(1, Exec("SELECT Times FROM Lice"))
        Equal(2, Registry("RST", "RST1"))
        ' A further start on the same day changes neither count.
        Dim f As frmTV = Start()
        Equal(1, Exec("SELECT Times FROM Lice"))
        Equal(2, Registry("RST", "RST1"))
        Equal("ZalvoTia, trial version, expired in 4 days", f.Text)
    End Sub

    Public Sub TestRegisteredCopyShowsRegisteredTitle()
        Start().Dispose()
        ' Writing the same fixed value that frmReg stores on success makes the next start count as
        ' registered.
        Exec("UPDATE Lice SET Reg = @p0", "2135479017814532517")
        Dim f As frmTV = Start()
        Equal("ZalvoTia, registered", f.Text)
        Equal(False, f.mnuRegister.Available)
    End Sub

    ' Runs the program as its own process with a registry of its own, as far as args take it (see Harness.Main).
    Private Function RunOwnProcess(ByVal args As String, ByVal proxy As String, ByVal home As String) As String
        ' Under Mono the registry is kept in files below HOME, so a new folder with this path
        ' gives the child an empty registry of its own.
        IO.Directory.CreateDirectory(IO.Path.Combine(home, ".mono/registry/CurrentUser/software/microsoft"))
        ' The test assembly itself runs under mono with args, so Harness.Main takes its
        ' own-process branch.
        Dim info As New ProcessStartInfo("mono", """" & Reflection.Assembly.GetExecutingAssembly().Location & """ " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("http_proxy") = proxy
        Dim p As Process = Process.Start(info)
        ' Output is read to the end before WaitForExit, so a full pipe cannot hold the child up.
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        ' For example "still running exit 3" when the program kept going, or "frmReg exit 0" when
        ' it showed the register form and ended by itself.
        Return output.Trim() & " exit " & p.ExitCode
    End Function

    Public Sub TestTrialOverShowsRegisterAndEnds()
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        ' The first run creates the Lice row and the child's registry values; reaching "still
        ' running" means the program did not end, so Harness exits with 3.
        Equal("still running exit 3", RunOwnProcess("--start", Environment.GetEnvironmentVariable("http_proxy"), home))
        ' Times 6 is past the five trial days and yesterday's Date makes this start count again,
        ' so the program must show frmReg, which Harness closes, and end with code 0 itself.
        Exec("UPDATE Lice SET Times = @p0, Date = @p1", 6, Date.Today.AddDays(-1))
        Equal("frmReg exit 0", RunOwnProcess("--start", Environment.GetEnvironmentVariable("http_proxy"), home))
    End Sub

    Public Sub TestLockedSerialClearsTheLicenceAndExpiresTheTrial()
        Start().Dispose()
        Dim serial As String = Exec("SELECT Srl FROM Lice")
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        ' Through locked_proxy the update reply is "seriallocked"; the program must then give Lice
        ' a serial other than the old one, show frmReg and exit with 0.
        Equal("frmReg exit 0", RunOwnProcess("--update", Environment.GetEnvironmentVariable("locked_proxy"), home))
        Equal(1, Exec("SELECT COUNT(*) FROM Lice WHERE Srl <> @p0", serial))
        ' Mono keeps the child's RGG key as values.xml below HOME, and it must now hold the value
        ' 2.
        Dim rgg As String = IO.File.ReadAllText(IO.Path.Combine(home, ".mono/registry/CurrentUser/software/microsoft/rgg/values.xml"))
        Equal(True, rgg.Contains(">2<"))
    End Sub
End Module
