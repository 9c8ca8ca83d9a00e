''' <summary>
''' The form's jobs, driven through its controls as a user drives them.
''' </summary>
Public Class FormTests
    Inherits FormTestBase

    <Fact>
    Sub Start_RestoresSettingsListAndPosition()
        ' The value is what follows the first colon; only "true", in any case, checks a box.
        WriteIni("# File Make Date:2026/01/01 10:00:00", "DRIVE:/", "EXTEND:MP4,Avi", "COPYTO:A:\out", "COPY:tRUE", "LOGPUT:yes")
        ' The list file repeats /:\/tdB.
        File.WriteAllLines(ListFile, {"/:\/tdB", "/:\/td動画", "/:\/tdB"}, SJis)
        ' Position is read from the SaveSetting store under the exe name and the form's Name, the
        ' same keys pGetSaveFormSetting uses.
        SaveSetting("talleDor", "frmFileExtendCopy", "Left", "140")
        SaveSetting("talleDor", "frmFileExtendCopy", "Top", "90")

        Using frm = OpenForm()
            Dim strFolder = Path.GetFileName(ExeFolder)
            ' The title joins the exe name, the assembly version and the name of the folder that
            ' holds the exe.
            Assert.Equal("talleDor : " & GetType(talleDor.frmFileExtendCopy).Assembly.GetName.Version.ToString & " [" & strFolder & "]", frm.Text)
            Assert.Equal(473, frm.Width)
            ' txtPathExe shows a leading space and .\ followed by the exe folder's parent name and
            ' its own name.
            Assert.Equal(" .\" & Path.GetFileName(Path.GetDirectoryName(ExeFolder)) & "\" & strFolder, Ctl(Of TextBox)(frm, "txtPathExe").Text)
            Assert.Equal("/", Ctl(Of TextBox)(frm, "txtDrive").Text)
            ' Extensions come back lowercased, so MP4,Avi shows as mp4,avi.
            Assert.Equal("mp4,avi", Ctl(Of TextBox)(frm, "txtExtend").Text)
            Assert.Equal("A:\out", Ctl(Of TextBox)(frm, "txtCopyTo").Text)
            Assert.True(Ctl(Of CheckBox)(frm, "ChkCopy").Checked)
            Assert.False(Ctl(Of CheckBox)(frm, "ChkLog").Checked)
            ' The duplicate is dropped on load, and the first occurrences keep their order.
            Assert.Equal({"/:\/tdB", "/:\/td動画"}, Ctl(Of ListBox)(frm, "LstExclusionFolder").Items.Cast(Of String))
            Assert.Equal(New Point(140, 90), frm.Location)
        End Using
    End Sub

    <Fact>
    Sub Close_SavesSettingsListAndPosition()
        Dim frm = OpenForm()
        Ctl(Of TextBox)(frm, "txtDrive").Text = "/"
        Ctl(Of TextBox)(frm, "txtExtend").Text = "MP4"
        Ctl(Of CheckBox)(frm, "ChkLog").Checked = True
        Ctl(Of ListBox)(frm, "LstExclusionFolder").Items.Add("/:\/td動画")
        frm.Left = 150
        Dim intLeft = frm.Left
        ' Closing the form writes the ini file, the list file and the position that are checked
        ' below.
        frm.Close()

        Dim strIni = File.ReadAllLines(IniFile, SJis)
        ' The first three ini lines are a header and are skipped. The extension is saved
        ' lowercased, and the empty destination is saved as COPYTO: with nothing after it.
        Assert.Equal({"DRIVE:/", "EXTEND:mp4", "COPYTO:", "COPY:False", "LOGPUT:True"}, strIni.Skip(3))
        Assert.Equal({"/:\/td動画"}, File.ReadAllLines(ListFile, SJis))
        ' Left is compared with the value the form held just before it closed.
        Assert.Equal(intLeft.ToString, GetSetting("talleDor", "frmFileExtendCopy", "Left"))
    End Sub

    <Fact>
    Sub Search_ListsTopFoldersAfterItsChecks()
        MakeFiles("tdA/x.mp4", "tdB/y.txt")
        Using frm = OpenForm()
            Dim lstRoot = Ctl(Of ListBox)(frm, "LstRootFolder")
            Ctl(Of TextBox)(frm, "txtDrive").Text = "/"
            ' Answering returns the text of each message box the click opens; a missing extension
            ' stops the search before anything is listed.
            Assert.Equal({"拡張子が未設定です."}, Answering(AddressOf Ctl(Of Button)(frm, "cmdSerch").PerformClick))
            Assert.Empty(lstRoot.Items)

            Ctl(Of TextBox)(frm, "txtExtend").Text = "mp4"
            Ctl(Of Button)(frm, "cmdSerch").PerformClick()
            ' Every top folder is listed, even tdB, which holds no mp4 file.
            Assert.Contains("/:\/tdA", lstRoot.Items.Cast(Of String))
            Assert.Contains("/:\/tdB", lstRoot.Items.Cast(Of String))
            ' A finished search enables the copy button.
            Assert.True(Ctl(Of Button)(frm, "cmdCopy").Enabled)
        End Using
    End Sub

    <Fact>
    Sub Exclusion_AddsOnceAndDeletes()
        MakeFiles("tdA/x.mp4")
        Using frm = RunForm(False)
            Dim lstRoot = Ctl(Of ListBox)(frm, "LstRootFolder")
            Dim lstExclusion = Ctl(Of ListBox)(frm, "LstExclusionFolder")
            Ctl(Of Button)(frm, "cmdSerch").PerformClick()
            lstRoot.SelectedItem = "/:\/tdA"

            ' Adding the selected folder by the button and again by double-click leaves a single
            ' entry.
            Ctl(Of Button)(frm, "cmdAdd").PerformClick()
            Raise(lstRoot, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({"/:\/tdA"}, lstExclusion.Items.Cast(Of String))

            lstExclusion.SelectedIndex = 0
            ' Delete removes the selected exclusion.
            Ctl(Of Button)(frm, "cmdDelete").PerformClick()
            Assert.Empty(lstExclusion.Items)
        End Using
    End Sub

    <Fact>
    Sub MoviePreset_FillsTheExtensions()
        Using frm = OpenForm()
            Ctl(Of Button)(frm, "cmdExtendMove").PerformClick()
            ' The movie preset replaces the extension box with this fixed list, in this order.
            Assert.Equal("avi,dir,dxr,flv,mov,mp4,mpeg,mpg,vob,wmv,mts,m2ts,m4v", Ctl(Of TextBox)(frm, "txtExtend").Text)
        End Using
    End Sub

    <Fact>
    Sub Ref_TakesTheChosenFolderOnlyOnOK()
        Using frm = OpenForm()
            Dim txtCopyTo = Ctl(Of TextBox)(frm, "txtCopyTo")
            ' The folder dialog's first node is the desktop folder.
            Dim Choose = Sub(strButton As String) Answering(AddressOf Ctl(Of Button)(frm, "cmdRef").PerformClick,
                Sub(frmDialog)
                    ' Runs inside the open dialog: the tree's first node is selected before the
                    ' named button is clicked.
                    Dim tvFolder = frmDialog.Controls.OfType(Of TreeView).First
                    tvFolder.SelectedNode = tvFolder.Nodes(0)
                    frmDialog.Controls.OfType(Of Button).First(Function(cmd) cmd.Text = strButton).PerformClick()
                End Sub)

            ' Cancel leaves the destination empty, while OK takes the selected folder.
            Choose("Cancel")
            Assert.Equal("", txtCopyTo.Text)
            Choose("OK")
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), txtCopyTo.Text)
        End Using
    End Sub

    <Fact>
    Sub Drop_TakesOneFolderAndRefusesFilesOrSeveral()
        MakeFiles("tdA/x.mp4")
        Using frm = OpenForm()
            Dim txtCopyTo = Ctl(Of TextBox)(frm, "txtCopyTo")
            Dim Drop = Sub(strPaths() As String) Raise(txtCopyTo, "OnDragDrop",
                New DragEventArgs(New DataObject(DataFormats.FileDrop, strPaths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))

            ' A single folder is accepted without a message and becomes the destination.
            Assert.Empty(Answering(Sub() Drop({"/:/tdA"})))
            Assert.Equal("/:/tdA", txtCopyTo.Text)
            ' A file, or several paths at once, is refused with a message, and the destination
            ' stays as before.
            Assert.Equal({"ファイルは追加できません."}, Answering(Sub() Drop({"/:/tdA/x.mp4"})))
            Assert.Equal({"複数は追加できません."}, Answering(Sub() Drop({"/:/tdA", "/tmp"})))
            Assert.Equal("/:/tdA", txtCopyTo.Text)
        End Using
    End Sub

    <Fact>
    Sub OpenFolders_StartExplorerWithTheFolder()
        ' explorer.exe here records what the stand-in in stubs/ prints.
        Dim strBin = Path.Combine(Dest, "bin")
        Dim strOpened = Path.Combine(strBin, "opened.txt")
        Directory.CreateDirectory(strBin)
        ' The script appends its output to opened.txt on every call.
        File.WriteAllText(Path.Combine(strBin, "explorer.exe"), "#!/bin/sh" & vbLf &
            """" & Path.GetFullPath(Path.Combine(ExeFolder, "../../../../stubs/explorer.exe")) & """ ""$1"" >> """ & strOpened & """" & vbLf)
        Process.Start("chmod", "+x " & strBin & "/explorer.exe").WaitForExit()
        Dim strPath = Environment.GetEnvironmentVariable("PATH")
        ' Putting strBin first on PATH makes the form's explorer.exe launch resolve to the script;
        ' the old PATH is restored in Finally.
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
        Try
            Using frm = OpenForm()
                Dim Opened = Function(intLines As Integer)
                                 ' Opened waits up to 100 tries of 50 ms, five seconds in all, for
                                 ' the expected number of explorer.exe lines, then returns the
                                 ' whole record.
                                 For intWait = 1 To 100
                                     If File.Exists(strOpened) AndAlso File.ReadAllLines(strOpened).Count(Function(s) s.StartsWith("explorer.exe")) >= intLines Then Exit For
                                     Threading.Thread.Sleep(50)
                                 Next
                                 Return File.ReadAllText(strOpened)
                             End Function
                ' With no destination set, the button only shows a message.
                Assert.Equal({"複写先が未設定です."}, Answering(AddressOf Ctl(Of Button)(frm, "cmdRefOpen").PerformClick))

                Ctl(Of TextBox)(frm, "txtCopyTo").Text = DestText
                Ctl(Of Button)(frm, "cmdRefOpen").PerformClick()
                ' The destination is passed exactly as typed, as one argument.
                Assert.Contains("explorer.exe: " & DestText & vbLf, Opened(1))
                Assert.Contains(" bin" & vbLf, Opened(1))

                Ctl(Of Button)(frm, "cmdOpenLogFolder").PerformClick()
                ' The log button opens the log folder beside the exe.
                Assert.Contains("explorer.exe: " & Path.Combine(ExeFolder, "log") & vbLf, Opened(2))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Sub

    ''' <summary>Sets up a run of the stand-in drive "/" for mp4 files into the test destination.</summary>
    Private Shared Function RunForm(bolCopy As Boolean) As talleDor.frmFileExtendCopy
        ' The destination folder is created first so that runs have somewhere to copy to.
        Directory.CreateDirectory(Dest)
        Dim frm = OpenForm()
        Ctl(Of TextBox)(frm, "txtDrive").Text = "/"
        Ctl(Of TextBox)(frm, "txtExtend").Text = "mp4"
        Ctl(Of TextBox)(frm, "txtCopyTo").Text = DestText
        Ctl(Of CheckBox)(frm, "ChkCopy").Checked = bolCopy
        Return frm
    End Function

    <Fact>
    Sub ListOnly_ReportsFilesAndThoseAlreadyThere()
        MakeFiles("tdA/x.mp4", "tdA/sub/y.mp4")
        Using frm = RunForm(False)
            Directory.CreateDirectory(Dest & "/tdA")
            File.WriteAllText(Dest & "/tdA/x.mp4", "old")
            ' With the copy box clear, the run only lists files. One already at the destination is
            ' reported as already there, the other gets a blank label, nothing is copied, and the
            ' log panel is shown.
            Ctl(Of Button)(frm, "cmdCopy").PerformClick()

            Assert.Contains("   既に存在:" & DestText & "\tdA/x.mp4", LogLines(frm))
            Assert.Contains("           :/:\/tdA/sub/y.mp4", LogLines(frm))
            Assert.False(File.Exists(Dest & "/tdA/sub/y.mp4"))
            Assert.True(Ctl(Of Panel)(frm, "PanLog").Visible)
        End Using
    End Sub

    <Fact>
    Sub Copy_MirrorsFilesSkipsExcludedAndDestinationAndAppendsTheLog()
        MakeFiles("tdA/b/x.mp4", "tdB/y.mp4", "tdDest/z.mp4")
        Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
        File.WriteAllText(LogFile, "earlier run" & vbCrLf, SJis)
        Using frm = RunForm(True)
            ' The destination is itself a top folder of the drive, so the run logs it in lowercase
            ' as an excluded output folder and does not copy into it.
            Ctl(Of TextBox)(frm, "txtCopyTo").Text = "/:\/tdDest"
            Ctl(Of ListBox)(frm, "LstExclusionFolder").Items.Add("/:\/tdB")
            Ctl(Of CheckBox)(frm, "ChkLog").Checked = True
            Ctl(Of Button)(frm, "cmdCopy").PerformClick()

            Assert.True(File.Exists("/:/tdDest/tdA/b/x.mp4"))
            Assert.False(File.Exists("/:/tdDest/tdB/y.mp4"))
            Assert.Contains(" 除外フォルダ:/:\/tdB", LogLines(frm))
            Assert.Contains(" 除外フォルダ(出力先):/:\/tddest", LogLines(frm))
            Assert.Contains("       成功:/:\/tdA/b/x.mp4", LogLines(frm))
            ' Only the one copied file counts: 1 success and 0 failures.
            Assert.Equal({" 成功:1", " 失敗:0"}, LogLines(frm).Where(Function(s) s.StartsWith(" 成功:") Or s.StartsWith(" 失敗:")))
            Assert.True(Ctl(Of Button)(frm, "cmdSerch").Enabled)
            Dim strLog = ReadLog()
            ' An existing log file for the day is appended to, not replaced.
            Assert.StartsWith("earlier run", strLog)
            Assert.Contains("       成功:/:\/tdA/b/x.mp4", strLog)
        End Using
    End Sub

    <Fact>
    Sub Stop_EndsTheRun()
        MakeFiles("tdA/x.mp4", "tdB/y.mp4")
        Using frm = RunForm(True)
            ' Stop is clicked while the run shows its first root folder.
            Dim cmdStop = Ctl(Of Button)(frm, "cmdStop")
            AddHandler Ctl(Of TextBox)(frm, "txtMessage").TextChanged, Sub(sender, e) If CType(sender, TextBox).Text = "/:\/tdA" Then cmdStop.PerformClick()
            Ctl(Of Button)(frm, "cmdCopy").PerformClick()

            ' The run logs the interruption and the one matching file it counted, copies nothing
            ' from tdB and hides Stop again.
            Assert.Contains(" 中断しました.", LogLines(frm))
            Assert.Contains("  該当ファイル数:1", LogLines(frm))
            Assert.False(File.Exists(Dest & "/tdB/y.mp4"))
            Assert.False(cmdStop.Visible)
        End Using
    End Sub

    <Fact>
    Sub LogPanel_ShowsFailedCopyAsErrorAndCloses()
        ' A file where the destination needs a folder makes the copy fail.
        MakeFiles("tdA/x.mp4")
        Using frm = RunForm(True)
            File.WriteAllText(Dest & "/tdA", "")
            Ctl(Of Button)(frm, "cmdCopy").PerformClick()

            Dim lstLog = Ctl(Of ListBox)(frm, "LstLog")
            Assert.Contains(" 失敗:1", LogLines(frm))
            ' Background draws one log item onto a 300 by 12 bitmap through the list's draw
            ' handler and reads the pixel at the right edge, beyond any text.
            Dim Background = Function(intIndex As Integer)
                                 Using bmp As New Bitmap(300, 12), g = Graphics.FromImage(bmp)
                                     Raise(lstLog, "OnDrawItem", New DrawItemEventArgs(g, lstLog.Font, New Rectangle(0, 0, 300, 12), intIndex, DrawItemState.None))
                                     Return bmp.GetPixel(299, 6).ToArgb
                                 End Using
                             End Function
            ' The error line is painted light gray; the summary line is not.
            Assert.Equal(Color.LightGray.ToArgb, Background(Array.IndexOf(LogLines(frm), " ERROR.失敗:/:\/tdA/x.mp4")))
            Assert.NotEqual(Color.LightGray.ToArgb, Background(Array.IndexOf(LogLines(frm), " 失敗:1")))

            ' Close hides the log panel.
            Ctl(Of Button)(frm, "cmdClose").PerformClick()
            Assert.False(Ctl(Of Panel)(frm, "PanLog").Visible)
        End Using
    End Sub

End Class
