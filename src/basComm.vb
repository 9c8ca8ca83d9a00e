Option Explicit On


Module basComm

    ''' <summary>
    ''' 処理結果
    ''' </summary>
    Public Enum eRetCode
        ''' <summary>
        ''' Helpers below that return this report a failed check, or an exception they catch, as
        ''' failed instead of throwing, so callers compare the result with ok.
        ''' </summary>
        ok = 0
        failed = -1
    End Enum

    ''' <summary>
    ''' 取得か保存か
    ''' </summary>
    Public Enum eGetSave
        ''' <summary>
        ''' Chooses the direction of pGetSaveFormSetting: eSave writes the form's bounds and flags,
        ''' and any other value reads them back.
        ''' </summary>
        eGet = 0
        eSave = 1
    End Enum

    ''' <summary>
    ''' 共通の処理結果(作業用)
    ''' </summary>
    Public pRetVal As eRetCode = eRetCode.ok

    ''' <summary>
    ''' 実行ファイルのフォルダを取得する
    ''' </summary>
    ''' <returns>実行ファイルのあるフォルダ(末尾の区切りなし)</returns>
    Public Function pGetPath2Exe() As String
        ' Assembly.Location is the file of the assembly holding this module, and GetDirectoryName
        ' drops the file name without leaving a trailing separator, so c:\a\talleDor.exe gives
        ' c:\a.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' アプリケーションのフォルダを取得する(pGetPath2Exeと同じ)
    ''' </summary>
    ''' <returns>実行ファイルのあるフォルダ</returns>
    Public Function pGetAppPath() As String
        ' Delegates, so both names always return the same folder.
        Return pGetPath2Exe()
    End Function

    ''' <summary>
    ''' 実行ファイル名(拡張子なし)を取得する
    ''' </summary>
    ''' <returns>実行ファイル名(talleDor.exeならtalleDor)</returns>
    Public Function pGetApp2RouteExecuteName() As String
        ' pGetSaveFormSetting uses this name as its settings key, so renaming the executable
        ' starts from empty saved settings.
        Return System.IO.Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' バージョンを取得する
    ''' </summary>
    ''' <returns>バージョンの文字列(1.0.0.0)</returns>
    Public Function pGetAppVersion() As String
        ' Version.ToString gives all four parts of the assembly version joined with dots.
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    ''' <summary>
    ''' パスの最後の名前(ファイル名・フォルダ名)を取得する
    ''' </summary>
    ''' <param name="strPath">パスstrPath</param>
    ''' <returns>最後の名前</returns>
    Public Function pGetFilePathName2FileName(strPath As String) As String
        ' A path that ends in a separator yields an empty string, because Path.GetFileName returns
        ' only the text after the last separator.
        Return System.IO.Path.GetFileName(strPath)
    End Function

    ''' <summary>
    ''' ファイルパスのフォルダ部分を取得する(\\pc\shareの\もそのまま)
    ''' </summary>
    ''' <param name="strPath">ファイルパスstrPath</param>
    ''' <returns>フォルダ部分(区切りがなければ"")</returns>
    Public Function pGetFilePathName2PathNameNet(strPath As String) As String
        ' Either separator counts, and the last one wins. In c:\a/b.txt it is at index 4, giving
        ' c:\a. A share path \\pc\share\f.txt gives \\pc\share. A bare name has no separator, so
        ' -1 leads to the empty string.
        Dim intIndex As Integer = strPath.LastIndexOfAny({"\"c, "/"c})

        If intIndex = -1 Then
            Return ""
        End If
        Return strPath.Substring(0, intIndex)
    End Function

    ''' <summary>
    ''' 最後の名前を持つフォルダの名前を取得する(.NET)
    ''' </summary>
    ''' <param name="strPath">パスstrPath</param>
    ''' <returns>c:\a\b\cならb</returns>
    Public Function pGetFilePathName2LastPathNameNet(strPath As String) As String
        ' The parent folder is found first and then its last name is taken: c:\a\b\c gives c:\a\b
        ' and then b, while c:\x gives c:\ and then an empty string.
        Return System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(strPath))
    End Function

    ''' <summary>
    ''' パスとファイル名を\ひとつで連結する(文字列)
    ''' </summary>
    ''' <param name="strPath">パスstrPath</param>
    ''' <param name="strFile">ファイル名strFile</param>
    ''' <returns>連結したパス</returns>
    Public Function pAdd_PathFile(strPath As String, strFile As String) As String
        ' Separators at the joint are trimmed from both sides so exactly one backslash joins them;
        ' c:\a\ and \f.txt give c:\a\f.txt. Separators inside either part are left as they are.
        Return strPath.TrimEnd("\"c, "/"c) & "\" & strFile.TrimStart("\"c, "/"c)
    End Function

    ''' <summary>
    ''' パスとファイル名を連結する(.NET)
    ''' </summary>
    ''' <param name="strPath">パスstrPath</param>
    ''' <param name="strFile">ファイル名strFile</param>
    ''' <returns>連結したパス</returns>
    Public Function pAdd_PathFileNet(strPath As String, strFile As String) As String
        ' Unlike pAdd_PathFile, Path.Combine returns strFile alone when it is rooted, and it adds
        ' the platform's separator only when strPath lacks one.
        Return System.IO.Path.Combine(strPath, strFile)
    End Function

    ''' <summary>
    ''' フォルダの存在確認
    ''' </summary>
    ''' <param name="strPath">フォルダstrPath</param>
    ''' <returns>存在すればok</returns>
    Public Function pChk_Folder(strPath As String) As eRetCode
        ' Directory.Exists answers False rather than throwing for a bad or unreadable path, so
        ' such paths come back as failed.
        If System.IO.Directory.Exists(strPath) = True Then
            Return eRetCode.ok
        End If
        Return eRetCode.failed
    End Function

    ''' <summary>
    ''' ファイルの存在確認
    ''' </summary>
    ''' <param name="strPath">ファイルstrPath</param>
    ''' <returns>存在すればok</returns>
    Public Function pChk_File(strPath As String) As eRetCode
        ' A folder of the same name does not count, because File.Exists is False for directories.
        If System.IO.File.Exists(strPath) = True Then
            Return eRetCode.ok
        End If
        Return eRetCode.failed
    End Function

    ''' <summary>
    ''' 二つのファイルの内容が同じか確認する
    ''' </summary>
    ''' <param name="strPath1">ファイルstrPath1</param>
    ''' <param name="strPath2">ファイルstrPath2</param>
    ''' <returns>大きさと内容が同じならok(読めなければfailed)</returns>
    Public Function pChk_FileSame(strPath1 As String, strPath2 As String) As eRetCode
        Try
            ' Both readers sit in one Using, so both files are closed on every return path,
            ' including the early returns inside the loop.
            Using br1 As New System.IO.BinaryReader(System.IO.File.OpenRead(strPath1)),
                  br2 As New System.IO.BinaryReader(System.IO.File.OpenRead(strPath2))
                ' Sizes are compared first, so files of different length fail without any data
                ' being read. Equal sizes also keep the two buffers below in step.
                If br1.BaseStream.Length <> br2.BaseStream.Length Then Return eRetCode.failed
                Dim bytBuf1() As Byte
                Dim bytBuf2() As Byte
                Do
                    ' Each pass reads the same 65536-byte chunk from both files. A pair of
                    ' 100000-byte files is compared as 65536 and then 34464 bytes, and the third
                    ' pass reads nothing, which ends the loop.
                    bytBuf1 = br1.ReadBytes(65536)
                    bytBuf2 = br2.ReadBytes(65536)
                    For intIndex As Integer = 0 To bytBuf1.Length - 1
                        ' The first differing byte returns at once; two empty files skip this loop
                        ' and come out ok.
                        If bytBuf1(intIndex) <> bytBuf2(intIndex) Then Return eRetCode.failed
                    Next
                Loop While bytBuf1.Length > 0
            End Using
        Catch ex As Exception
            ' Any read error, such as a missing or locked file, is reported the same way as a
            ' difference.
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' フォルダを作成する(途中のフォルダも作成)
    ''' </summary>
    ''' <param name="strPath">フォルダstrPath</param>
    ''' <returns>作成できた(既に有る)ならok</returns>
    Public Function pCreateFolder(strPath As String) As eRetCode
        Try
            ' CreateDirectory also makes every missing parent and does nothing if the folder
            ' already exists, so an existing folder returns ok.
            System.IO.Directory.CreateDirectory(strPath)
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' ファイルを複写する(例外は出さない、失敗したときは複写先を消す)
    ''' </summary>
    ''' <param name="strFrom">複写元strFrom</param>
    ''' <param name="strTo">複写先strTo</param>
    ''' <returns>複写できたならok</returns>
    Public Function pFileCopy(strFrom As String, strTo As String) As eRetCode
        Try
            ' The True argument lets the copy overwrite an existing destination instead of failing
            ' on it.
            System.IO.File.Copy(strFrom, strTo, True)
        Catch ex As Exception
            '途中で失敗したときは書きかけの複写先を残さない(呼び出し側は複写先の有無で成否を見る)
            pFileDelete(strTo, "")
            ' Returns failed whether or not the cleanup delete itself succeeded; its message is
            ' dropped.
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' ファイルを削除する
    ''' </summary>
    ''' <param name="strPath">ファイルstrPath</param>
    ''' <param name="rMsg">失敗したときのメッセージ</param>
    ''' <returns>削除できたならok</returns>
    Public Function pFileDelete(strPath As String, ByRef rMsg As String) As eRetCode
        Try
            ' File.Delete does not throw when the file is missing, so an absent file returns ok.
            ' rMsg is written only on failure and otherwise keeps whatever the caller left in it.
            System.IO.File.Delete(strPath)
        Catch ex As Exception
            rMsg = ex.Message
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' ListBoxへ追加する
    ''' </summary>
    ''' <param name="strItem">追加する文字列strItem</param>
    ''' <param name="lstBox">ListBox</param>
    ''' <param name="bolUnique">同じ文字列が有れば追加しない</param>
    ''' <param name="bolIgnoreCase">bolUniqueで大文字小文字を区別しない</param>
    ''' <param name="bolShowLast">最後の行を表示する</param>
    ''' <param name="bolSelect">追加した行を選択する</param>
    ''' <param name="bolTrim">前後の空白を除く</param>
    ''' <param name="bolSkipEmpty">空文字は追加しない</param>
    ''' <param name="bolRefresh">すぐに再描画する</param>
    ''' <returns>追加したならok</returns>
    Public Function pAddListBoxItem(strItem As String, lstBox As ListBox,
        bolUnique As Boolean, bolIgnoreCase As Boolean, bolShowLast As Boolean, bolSelect As Boolean,
        bolTrim As Boolean, bolSkipEmpty As Boolean, bolRefresh As Boolean) As eRetCode
        Dim intIndex As Integer

        ' Trimming happens before the empty check, so with both flags set an all-space item is
        ' skipped as empty.
        If bolTrim = True Then strItem = strItem.Trim
        If bolSkipEmpty = True And strItem.Length = 0 Then Return eRetCode.failed

        If bolUnique = True Then
            For intIndex = 0 To lstBox.Items.Count - 1
                ' Each existing item is compared through ToString, ignoring case only when
                ' bolIgnoreCase is True. With it, ABC and abc count as duplicates; without it,
                ' both are added.
                If String.Compare(lstBox.Items(intIndex).ToString, strItem, bolIgnoreCase) = 0 Then
                    Return eRetCode.failed
                End If
            Next
        End If

        ' Items.Add returns the index where the item landed, which on a sorted ListBox need not be
        ' the last one. So selection uses that index, while bolShowLast scrolls to the end.
        intIndex = lstBox.Items.Add(strItem)
        If bolSelect = True Then lstBox.SelectedIndex = intIndex
        If bolShowLast = True Then lstBox.TopIndex = lstBox.Items.Count - 1
        ' Update repaints at once, so items added in a long loop on the UI thread show before the
        ' loop ends.
        If bolRefresh = True Then lstBox.Update()

        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' メッセージラベルの表示・非表示
    ''' </summary>
    ''' <param name="frm">フォーム</param>
    ''' <param name="lblMsg">ラベル</param>
    ''' <param name="bolShow">表示するならTrue</param>
    ''' <param name="strMsg">メッセージstrMsg</param>
    Public Sub pShowMessageLabel(frm As Form, lblMsg As Label, bolShow As Boolean, strMsg As String)
        ' Text is set even when hiding. BringToFront keeps the label above controls it overlaps,
        ' and Refresh paints the form immediately, so the label shows while the caller keeps the
        ' UI thread busy.
        lblMsg.Text = strMsg
        lblMsg.Visible = bolShow
        If bolShow = True Then lblMsg.BringToFront()
        frm.Refresh()
    End Sub

    ''' <summary>
    ''' フォームのコマンドボタンの使用可・不可
    ''' </summary>
    ''' <param name="frm">フォーム</param>
    ''' <param name="bolEnabled">使用可ならTrue</param>
    ''' <param name="bolAllControls">ボタン以外のコントロールも対象</param>
    ''' <param name="bolChildren">パネル等の中のコントロールも対象</param>
    Public Sub pEnabledCommandBoutton(frm As Form, bolEnabled As Boolean, bolAllControls As Boolean, bolChildren As Boolean)
        ' Starts from the form's top-level controls; loEnabledControls walks down from there.
        loEnabledControls(frm.Controls, bolEnabled, bolAllControls, bolChildren)
    End Sub

    ''' <summary>
    ''' コントロールの使用可・不可(pEnabledCommandBouttonから)
    ''' </summary>
    Private Sub loEnabledControls(ctls As Control.ControlCollection, bolEnabled As Boolean, bolAllControls As Boolean, bolChildren As Boolean)
        For Each ctl As Control In ctls
            ' With bolChildren, a control that has children is descended into and is not itself
            ' changed. Without it, containers are not entered, and a Panel changes only when
            ' bolAllControls is True.
            If bolChildren = True And ctl.HasChildren = True Then
                loEnabledControls(ctl.Controls, bolEnabled, bolAllControls, bolChildren)
            ElseIf bolAllControls = True Or TypeOf ctl Is Button Then
                ctl.Enabled = bolEnabled
            End If
        Next
    End Sub

    ''' <summary>
    ''' フォームの位置の取得・保存(VBのレジストリ、フォームのiniファイルとは別)
    ''' </summary>
    ''' <param name="bolGet">eGet:取得 eSave:保存</param>
    ''' <param name="frm">フォーム</param>
    ''' <param name="bolLocation">位置(Left,Top)</param>
    ''' <param name="bolSize">大きさ(Width,Height)</param>
    ''' <param name="bolInScreen">取得した位置が画面外なら画面内へ戻す</param>
    ''' <param name="bolWindowState">最大化</param>
    ''' <param name="bolTopMost">最前面</param>
    ''' <param name="bolCenter">保存値がなければ画面の中央</param>
    ''' <param name="bolNormalOnly">通常表示のときだけ保存する(最小化の位置は保存しない)</param>
    Public Sub pGetSaveFormSetting(bolGet As eGetSave, frm As Form,
        bolLocation As Boolean, bolSize As Boolean, bolInScreen As Boolean, bolWindowState As Boolean,
        bolTopMost As Boolean, bolCenter As Boolean, bolNormalOnly As Boolean)
        ' Settings are kept under the executable name and the form's Name, with the keys Left,
        ' Top, Width, Height, Maximized and TopMost, in Visual Basic's SaveSetting store.
        Dim strApp As String = pGetApp2RouteExecuteName()
        Dim strSection As String = frm.Name
        Dim strLeft As String
        Dim strWidth As String

        If bolGet = eGetSave.eSave Then
            ' With bolNormalOnly, a minimized or maximized form saves nothing at all, so the
            ' previously saved bounds and flags stay as they were.
            If bolNormalOnly = True And frm.WindowState <> FormWindowState.Normal Then Exit Sub
            If bolLocation = True Then
                SaveSetting(strApp, strSection, "Left", frm.Left.ToString)
                SaveSetting(strApp, strSection, "Top", frm.Top.ToString)
            End If
            If bolSize = True Then
                SaveSetting(strApp, strSection, "Width", frm.Width.ToString)
                SaveSetting(strApp, strSection, "Height", frm.Height.ToString)
            End If
            ' Booleans are stored through ToString and read back by comparing with True.ToString,
            ' so only that exact text turns a flag on.
            If bolWindowState = True Then SaveSetting(strApp, strSection, "Maximized", (frm.WindowState = FormWindowState.Maximized).ToString)
            If bolTopMost = True Then SaveSetting(strApp, strSection, "TopMost", frm.TopMost.ToString)
            Exit Sub
        End If

        ' A manual start position keeps the location set below from being replaced when the form
        ' is shown.
        frm.StartPosition = FormStartPosition.Manual
        strLeft = GetSetting(strApp, strSection, "Left", "")
        ' Whether Left and Width have saved values decides if the location and size are restored.
        ' Top and Height fall back to 0 only when they are missing beside them.
        strWidth = GetSetting(strApp, strSection, "Width", "")
        If bolLocation = True And strLeft <> "" Then
            frm.Left = CInt(strLeft)
            frm.Top = CInt(GetSetting(strApp, strSection, "Top", "0"))
        ElseIf bolCenter = True Then
            ' Centering uses the form's current size, before any saved size is applied below, and
            ' integer division: a 473-wide form on a 1920-wide working area goes to x = 723.
            frm.Location = New Point((Screen.PrimaryScreen.WorkingArea.Width - frm.Width) \ 2, (Screen.PrimaryScreen.WorkingArea.Height - frm.Height) \ 2)
        End If
        If bolSize = True And strWidth <> "" Then
            frm.Width = CInt(strWidth)
            frm.Height = CInt(GetSetting(strApp, strSection, "Height", "0"))
        End If
        ' Screen.FromRectangle picks the screen the bounds belong to. If the restored bounds do
        ' not touch its working area, the form moves to the primary screen's top-left corner and
        ' keeps its size.
        If bolInScreen = True And Screen.FromRectangle(frm.Bounds).WorkingArea.IntersectsWith(frm.Bounds) = False Then
            frm.Location = Screen.PrimaryScreen.WorkingArea.Location
        End If
        ' Maximizing comes after the bounds are set, so leaving the maximized state returns the
        ' form to the saved bounds.
        If bolWindowState = True And GetSetting(strApp, strSection, "Maximized", "") = True.ToString Then
            frm.WindowState = FormWindowState.Maximized
        End If
        If bolTopMost = True And GetSetting(strApp, strSection, "TopMost", "") = True.ToString Then frm.TopMost = True

    End Sub

    ''' <summary>
    ''' フォルダ選択ダイアログ
    ''' </summary>
    ''' <param name="strTitle">説明strTitle</param>
    ''' <param name="strPath">最初に選択するフォルダstrPath</param>
    ''' <param name="bolNewFolder">新しいフォルダの作成ボタンを表示する</param>
    ''' <returns>選択したフォルダ(キャンセルは"")</returns>
    Public Function pOpenFolderDialog(strTitle As String, strPath As String, bolNewFolder As Boolean) As String
        ' The Using disposes the dialog even on the early Return; Cancel or closing the dialog
        ' falls through to the empty string.
        Using objDialog As New FolderBrowserDialog
            objDialog.Description = strTitle
            objDialog.SelectedPath = strPath
            objDialog.ShowNewFolderButton = bolNewFolder
            If objDialog.ShowDialog() = DialogResult.OK Then
                Return objDialog.SelectedPath
            End If
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' フォルダをエクスプローラで開く
    ''' </summary>
    ''' <param name="strPath">フォルダstrPath</param>
    ''' <returns>起動できたならok</returns>
    Public Function pOpenExploer(strPath As String) As eRetCode
        Try
            ' The path is quoted so that spaces stay in one argument. With UseShellExecute False,
            ' explorer.exe is looked up as a program on the search path, and any failure to start
            ' is caught and reported as failed.
            Dim objInfo As New ProcessStartInfo("explorer.exe", """" & strPath & """")
            objInfo.UseShellExecute = False
            Process.Start(objInfo)
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' 同じタイトルで起動中か(起動中ならそのウィンドウを前面へ)
    ''' </summary>
    ''' <param name="strTitle">ウィンドウのタイトルstrTitle</param>
    ''' <returns>起動中ならok</returns>
    Public Function pAppPreviusTitle(strTitle As String) As eRetCode
        Dim objCurrent As Process = Process.GetCurrentProcess()

        ' Only processes with the same process name and a different Id are checked, and the title
        ' must match exactly; the first match is activated and ends the search.
        For Each objProcess As Process In Process.GetProcessesByName(objCurrent.ProcessName)
            If objProcess.Id <> objCurrent.Id AndAlso objProcess.MainWindowTitle = strTitle Then
                Try
                    ' A failed activation is ignored, so ok still means another instance with that
                    ' title is running.
                    AppActivate(objProcess.Id)
                Catch ex As Exception
                    'DoNoting.
                End Try
                Return eRetCode.ok
            End If
        Next

        Return eRetCode.failed
    End Function

    ''' <summary>
    ''' 文字列を数値にする
    ''' </summary>
    ''' <param name="strIn">文字列strIn</param>
    ''' <returns>数値(数値でなければ0)</returns>
    Public Function pIn2Number(strIn As String) As Double
        ' IsNumeric guards CDbl, so non-numeric text, including the empty string, yields 0 instead
        ' of an exception.
        If IsNumeric(strIn) = True Then
            Return CDbl(strIn)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 右側を空白で埋めて桁を揃える(全角は2桁)
    ''' </summary>
    ''' <param name="strIn">文字列strIn</param>
    ''' <param name="intLen">桁数intLen</param>
    ''' <returns>空白で埋めた文字列(桁数より長ければそのまま)</returns>
    Public Function pAddRightSpace(strIn As String, intLen As Integer) As String
        ' Shift-JIS counts one byte for ASCII and two for full-width characters, matching their
        ' width in fixed-width text. So ab動画 is 6 bytes, intLen 10 appends 4 spaces, and text
        ' already 10 or more bytes wide is returned untouched.
        Dim intByte As Integer = System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(strIn)

        If intByte >= intLen Then
            Return strIn
        End If
        Return strIn & New String(" "c, intLen - intByte)
    End Function

End Module
