' Copies or moves every file whose extension is in a comma-separated list, from the top-level
' folders of chosen drives into one destination folder, keeping each file's path below its drive
' root; it can also just list what would be copied. SerchTopFolder fills the root-folder list.
' startFileCopyExtend then scans each root that is neither excluded nor the destination, collects
' the matching paths, and copies and logs them one by one. The whole run happens on the UI thread.
' Application.DoEvents keeps the form responsive, so Stop can set mbolStop, which the loops poll,
' while mbolEvents keeps a second run from starting. Settings and the exclusion list are restored
' on Load and saved on close beside the executable, and a /S:AUTO or /S:MOVE argument runs the
' copy minimized, logs to a daily file and exits.
Option Explicit On
Imports System.IO
Imports System.Text

''' <summary>
''' Every handler and the copy routine run on the UI thread and share the module-level flags below.
''' </summary>
Public Class frmFileExtendCopy
    Private mbolShown As Boolean = False
    ''' <summary>
    ''' True while a search or copy is running; CmdCopy_Click and CmdSerch_Click return at once when
    ''' it is set, because DoEvents inside a run lets further clicks be dispatched.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Raised by CmdStop_Click and polled by startFileCopyExtend after each extension, each root
    ''' folder and each copied file; cleared only when a new copy starts.
    ''' </summary>
    Private mbolStop As Boolean = False
    ''' <summary>
    ''' Set when pAppPreviusTitle returns ok during Load; the form then closes at once and
    ''' FormClosing skips writing settings, so the values on disk are left as they are.
    ''' </summary>
    Private mbolQuit As Boolean = False
    ''' <summary>
    ''' True when started with /S:AUTO or /S:MOVE; it turns validation messages into log lines,
    ''' suppresses message boxes in the copy routine, routes loAddListBoxLog to a file and stops
    ''' FormClosing from saving settings.
    ''' </summary>
    Private mbolAutoRun As Boolean = False
    ''' <summary>
    ''' Any log line containing this text is drawn on a light-gray background by LstLog_DrawItem;
    ''' the copy routine's failure lines begin with " ERROR".
    ''' </summary>
    Private Const mMSG_ERROR As String = "ERROR"
    ''' <summary>
    ''' Writer for auto-run logging, created on the first loAddListBoxLog call in auto-run mode and
    ''' reused for every later line.
    ''' </summary>
    Private mSwrite As StreamWriter = Nothing
    ''' <summary>
    ''' Becomes True once mSwrite is open, so the file is created and its header written only once
    ''' per process.
    ''' </summary>
    Private mbolOpenWriter As Boolean = False
    ''' <summary>
    ''' Once opening or writing the auto-run log fails this stays True, and every later line goes to
    ''' LstLog instead, where PutLstLogToFile can still pick it up.
    ''' </summary>
    Private mbolOpenWriterError As Boolean = False
    ''' <summary>
    ''' Applied after the saved settings are restored in Load, so the form opens at this width
    ''' whatever width was saved.
    ''' </summary>
    Private Const mWIDTH As Integer = 473

#Region "event"
    '**********************************************************************
    '*  機能    : 閉じる前
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub frmFileExtendCopy_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' An auto-run never saves, so a minimized scheduled run leaves the interactively chosen
        ' settings untouched.
        If mbolAutoRun = True Then
        Else
            If mbolQuit = False Then
                ' Saves in the same order Load restores: the shared form settings, then the
                ' exclusion list, then the field values.
                pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, True)
                GetSaveExclusionFolderList(eGetSave.eSave)
                GetSaveFormSetting(eGetSave.eSave)
            End If
        End If
    End Sub
    '**********************************************************************
    '*  機能    : 閉じる
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        ' Only hides the log panel; the form itself stays open.
        PanLog.Visible = False
    End Sub
    '**********************************************************************
    '*  機能    : Loadイベント
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub FrmFileExtendCopy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title must be complete before the next check, because pAppPreviusTitle is given this
        ' full title text.
        Text = Text & " : " & pGetAppVersion() & " [" & pGetFilePathName2FileName(pGetPath2Exe()) & "]"

        ' On ok the form marks itself as quitting and closes from inside Load, skipping every
        ' restore and setup step below.
        If pAppPreviusTitle(Text) = eRetCode.ok Then
            mbolQuit = True
            Close()
        Else
            ''前回の設定取得
            pGetSaveFormSetting(eGetSave.eGet, Me, True, False, True, False, False, False, True)
            ' The exclusion list is loaded before the field values; both read files in the
            ' executable's folder and leave the controls unchanged when those files are missing.
            GetSaveExclusionFolderList(eGetSave.eGet)
            GetSaveFormSetting(eGetSave.eGet)
            Width = mWIDTH

            ' Shows the executable as a path beginning with .\, built from the name of its
            ' containing folder and its file name.
            txtPathExe.Text = " .\" & pGetFilePathName2LastPathNameNet(pGetPath2Exe()) & "\" & pGetFilePathName2FileName(pGetPath2Exe())

            lblMessage.Visible = False                                                  'メッセージ
            ' Owner drawing hands each row to LstLog_DrawItem, which is where error lines get
            ' highlighted.
            LstLog.DrawMode = DrawMode.OwnerDrawFixed                    'イベントDrawItem
            txtMessage.Visible = False
            objProgressBar.Visible = False
            cmdStop.Visible = False                                                         '停止中止ボタン
            ' The log panel is moved over the form's working area and stays hidden until a copy
            ' run shows it.
            PanLog.Left = 12 : PanLog.Top = 173                                               'ログパネル移動
            PanLog.Visible = False

            '３．ドラッグを許可する
            txtCopyTo.AllowDrop = True

            Show()
        End If
    End Sub
    '**********************************************************************
    '*  機能    : Activatedイベント
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub frmFileExtendCopy_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated fires every time the form regains focus; the flag makes argument handling run
        ' once. Only this handler sets the flag: Mono raises Shown before Activated on first
        ' display, so a flag set on Shown would skip this block for good.
        If mbolShown = False Then
            mbolShown = True

            ''//自動処理は隠しから
            Dim strArgs() As String = System.Environment.GetCommandLineArgs() '// 引数を含んだ文字列取得

            '起動パラメータは
            'talleDor.exe /S:AUTO  '複写のみ
            'talleDor.exe /S:MOVE  '移動の指定

            '引数の個数は 1個のときは通常起動
            '    2個のときは自動実行 [0]:exe [1]:パラメータ
            If strArgs.Length = 1 Then                                      ''通常実行

            ElseIf strArgs.Length = 2 Then                              ''自動実行

                ' The argument is compared upper-cased, so /s:auto also matches; any other single
                ' argument leaves the form in normal interactive mode.
                If strArgs(1).ToUpper = "/S:AUTO" Then  ''複写のみ
                    mbolAutoRun = True
                    ChkCopy.Checked = True
                ElseIf strArgs(1).ToUpper = "/S:MOVE" Then  ''移動の実行
                    mbolAutoRun = True
                    ' Move mode takes the same auto-run path; the checked ChkMove makes
                    ' startFileCopyExtend delete sources after confirmed copies.
                    ChkMove.Checked = True
                End If
            End If
            ' Auto-run minimizes the window, runs the same copy as the button synchronously and
            ' ends the application when it returns; FormClosing then sees mbolAutoRun and saves
            ' nothing.
            If mbolAutoRun = True Then
                Me.TopMost = False
                Me.WindowState = FormWindowState.Minimized
                ' DoEvents lets the minimized state take effect before the long run occupies the
                ' message loop.
                Application.DoEvents()
                CmdCopy_Click(sender, e)

                ' Reached after CmdCopy_Click returns, whether it copied, was stopped or failed
                ' validation.
                Application.Exit()

            End If

        End If
    End Sub
    '**********************************************************************
    '*  機能    : 複写開始
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Dim strMsg As String = ""

        ' Guards against a second run while DoEvents inside the current one is dispatching clicks.
        If mbolEvents = True Then Exit Sub

        strMsg = ""

        ' The checks run in order and the first failure ends the click: interactively as a message
        ' box, in auto-run as a log line, since no one is there to dismiss a dialog.
        If txtDrive.Text.Length = 0 Then
            strMsg = "ドライブ名が未設定です."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                loAddListBoxLog(strMsg)
                Exit Sub
            End If

        ElseIf txtExtend.Text.Length = 0 Then
            strMsg = "拡張子が未設定です."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                loAddListBoxLog(strMsg)
                Exit Sub
            End If

        ElseIf txtCopyTo.Text.Trim.Length = 0 Then
            strMsg = "複写先が未設定です."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                loAddListBoxLog(strMsg)
                Exit Sub
            End If

        ElseIf txtDrive.Text.ToLower.Trim = txtCopyTo.Text.ToLower.Trim Then
            strMsg = "複写元と複写先が同じです."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                loAddListBoxLog(strMsg)
                Exit Sub
            End If

        ElseIf pChk_Folder(txtCopyTo.Text) = eRetCode.failed Then
            strMsg = "複写先がフォルダが存在しません."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                loAddListBoxLog(strMsg)
                Exit Sub
            End If

        ElseIf ChkCopyToFolder(txtCopyTo.Text, strMsg) = eRetCode.failed Then
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                loAddListBoxLog(strMsg)
            End If
            Exit Sub
        End If

        ' Locks the UI for the run: the flag blocks re-entry, the buttons are disabled, Stop is
        ' shown and enabled, and any stop request left from an earlier run is cleared before work
        ' starts.
        mbolEvents = True
        pShowMessageLabel(Me, lblMessage, True, "複写中です...")
        pEnabledCommandBoutton(Me, False, False, True)
        cmdStop.Visible = True
        cmdStop.Enabled = True
        mbolStop = False
        ' The window stays on top while copying and is returned to normal once the run ends.
        TopMost = True
        Application.DoEvents()

        ' Runs on the UI thread until done; Stop works only because the routine calls
        ' Application.DoEvents between steps.
        startFileCopyExtend()

        ' Undoes the locking once the run has finished or stopped, making the buttons usable
        ' again.
        TopMost = False
        pShowMessageLabel(Me, lblMessage, False, "検索中です...")
        pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
        cmdStop.Visible = False
    End Sub
    '**********************************************************************
    '*  機能    : 中止
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        ' Disabling first keeps repeated clicks from queuing; the copy routine notices mbolStop at
        ' its next check, so the current extension search or file copy completes first.
        cmdStop.Enabled = False
        mbolStop = True
        Application.DoEvents()
    End Sub
    '**********************************************************************
    '*  機能    : ルートフォルダの検索
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdSerch_Click(sender As Object, e As EventArgs) Handles cmdSerch.Click
        Dim strMsg As String = ""

        ' Listing root folders needs only the drive and extension fields; the destination is not
        ' checked here.
        If mbolEvents = True Then Exit Sub

        strMsg = ""
        If txtDrive.Text.Length = 0 Then
            strMsg = "ドライブ名が未設定です."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        ElseIf txtExtend.Text.Length = 0 Then
            strMsg = "拡張子が未設定です."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Same locking as a copy run but without the Stop button; the filled LstRootFolder lets
        ' the user pick exclusions before copying.
        mbolEvents = True
        pShowMessageLabel(Me, lblMessage, True, "検索中です...")
        pEnabledCommandBoutton(Me, False, False, True)

        ''検索処理
        SerchTopFolder()

        pShowMessageLabel(Me, lblMessage, False, "検索中です...")
        pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False

    End Sub
    '**********************************************************************
    '*  機能    : 参照
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles cmdRef.Click
        Dim strFileName As String = txtCopyTo.Text

        strFileName = pOpenFolderDialog("フォルダを選択して下さい.", strFileName, False)

        ' An empty result is treated as a cancelled dialog and leaves the current destination
        ' unchanged.
        If strFileName.Length = 0 Then
        Else
            txtCopyTo.Text = strFileName
        End If

    End Sub
    '**********************************************************************
    '*  機能    : ログを開く
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdOpenLog_Click(sender As Object, e As EventArgs) Handles cmdOpenLog.Click, cmdOpenLog2.Click
        ' Handles both log buttons; GetFolderLog creates the log folder under pGetAppPath if
        ' needed before Explorer opens it.
        Dim str As String = GetFolderLog()
        pOpenExploer(str)
    End Sub
    '**********************************************************************
    '*  機能    : Refフォルダを開く
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdRefOpen_Click(sender As Object, e As EventArgs) Handles cmdRefOpen.Click
        Dim strMsg As String = ""

        If txtCopyTo.Text.Length = 0 Then
            strMsg = "複写先が未設定です."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        ElseIf pChk_Folder(txtCopyTo.Text) = eRetCode.failed Then
            strMsg = "複写先が存在しません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        Else
            pOpenExploer(txtCopyTo.Text)
        End If
    End Sub
    '**********************************************************************
    '*  機能    : ログフォルダの表示
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub cmdOpenLogFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenLogFolder.Click
        Dim strFolder As String

        ' Builds the log folder from pGetPath2Exe, the same base loAddListBoxLog and
        ' PutLstLogToFile write under, and creates it so it exists before Explorer opens it.
        strFolder = pGetPath2Exe()
        strFolder = pAdd_PathFileNet(strFolder, "log")

        pCreateFolder(strFolder)
        pOpenExploer(strFolder)
    End Sub
    '**********************************************************************
    '*  機能    : 動画設定
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdExtendMove_Click(sender As Object, e As EventArgs) Handles cmdExtendMove.Click
        ' Replaces the extension list with a fixed set of video extensions, in the same
        ' comma-separated lower-case form that GetExtents splits.
        txtExtend.Text = "avi,dir,dxr,flv,mov,mp4,mpeg,mpg,vob,wmv,mts,m2ts,m4v"
    End Sub
    '**********************************************************************
    '*  機能    : 追加
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim intIndex As Integer = -1

        ' Needs a selected root folder; with none selected nothing is added.
        If LstRootFolder.Items.Count = 0 Then
            Exit Sub
        Else
            ''対象は選択されているか
            intIndex = LstRootFolder.SelectedIndex
            If intIndex = -1 Then
                Exit Sub
            End If

            ' LstRootFolder.Text is the selected item's text; pAddListBoxItem gets the same
            ' options used when the exclusion file is loaded.
            pAddListBoxItem(LstRootFolder.Text, LstExclusionFolder, True, False, False, False, False, False, True)
        End If
    End Sub
    '**********************************************************************
    '*  機能    : 削除
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub CmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim intIndex As Integer = -1

        If LstExclusionFolder.Items.Count = 0 Then
            Exit Sub
        Else
            ''対象は選択されているか
            intIndex = LstExclusionFolder.SelectedIndex
            If intIndex = -1 Then
                Exit Sub
            End If

            ' Removing by text deletes the first item with that text; the selection is then
            ' cleared so Text no longer refers to a removed entry.
            LstExclusionFolder.Items.Remove(LstExclusionFolder.Text)
            LstExclusionFolder.SelectedIndex = -1
        End If
    End Sub
    '**********************************************************************
    '*  機能    : ダブルクリック
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub LstRootFolder_DoubleClick(sender As Object, e As EventArgs) Handles LstRootFolder.DoubleClick

        ' Double-clicking a root folder acts the same as pressing Add.
        CmdAdd_Click(sender, e)

    End Sub
    '**********************************************************************
    '*  機能    : ドラッグドロップ
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub txtCopyTo_DragDrop(sender As Object, e As DragEventArgs) _
    Handles txtCopyTo.DragDrop
        'ドロップされたすべてのファイル名を取得する
        Dim fileName As String() = _
            DirectCast(e.Data.GetData(DataFormats.FileDrop),  _
            String())
        '** 初期処理 **
        Dim strMsg As String = "ファイルは追加できません."
        Dim intCntOpen As Integer = 0

        Application.DoEvents()

        ''件数を調べる
        intCntOpen = fileName.Count
        ' Exactly one dropped item is accepted; more than one is refused with a message and the
        ' destination stays as it was.
        If intCntOpen > 1 Then
            ''移動先複数は不可
            strMsg = "複数は追加できません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else
            ''フォルダか確認
            intCntOpen = 0
            ' Directory.Exists tells a folder from a file: a folder replaces the destination text,
            ' while a single file is refused.
            If System.IO.Directory.Exists(fileName(0)) Then
                txtCopyTo.Text = fileName(0)                                ''フォルダ
                intCntOpen = 1
            End If
            If intCntOpen = 0 Then                                               ''対象外
                Me.Focus()
                strMsg = "ファイルは追加できません."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else

            End If
        End If

        Application.DoEvents()

    End Sub
    '**********************************************************************
    '*  機能    : ドラッグエンタ
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub txtCopyTo_DragEnter(sender As Object, e As DragEventArgs) _
    Handles txtCopyTo.DragEnter
        'コピーでなければドロップを許可しない
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then
            ' Without file-drop data the effect keeps its default, so the drop is not accepted.
            Exit Sub
        End If

        ' The Copy effect allows DragDrop to fire; the drop handler then decides whether the item
        ' is a usable folder.
        e.Effect = DragDropEffects.Copy

    End Sub
    '**********************************************************************
    '*  機能    : List DrawItemイベント
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub LstLog_DrawItem(sender As Object, e As DrawItemEventArgs) Handles LstLog.DrawItem

        ' Index is -1 when the list has no items to draw.
        If e.Index = -1 Then Exit Sub

        ' Any drawing error is swallowed, so a row that fails to draw does not stop the rest of
        ' the list from painting.
        Try
            'フォーカスを示す四角形を描画する
            '項目がないときは-1
            'フォーカスの四角を描く

            Dim brsFore As Brush = New SolidBrush(LstLog.ForeColor)
            Dim brsDraw As Brush = brsFore
            Dim strItem As String = CStr(LstLog.Items(e.Index))

            'デフォルトの背景を描画
            e.DrawBackground()

            ' Normal rows and selected rows keep the default background and the list's fore color;
            ' an unselected row containing mMSG_ERROR is filled light gray and drawn in black. For
            ' example, an unselected " ERROR:d:\data" row is grayed, but once it is selected it
            ' shows the normal selection colors.
            If strItem.IndexOf(mMSG_ERROR) = -1 Or (e.State And DrawItemState.Selected) <> 0 Then

            Else
                brsDraw = Brushes.Black   ''黒

                'LightGrayで塗りつぶす
                e.Graphics.FillRectangle(Brushes.LightGray, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If

            '文字を描画
            e.Graphics.DrawString(strItem, e.Font, _
                brsDraw, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            ' Only the brush created here is disposed; Brushes.Black and Brushes.LightGray are
            ' shared system brushes.
            brsFore.Dispose()

            'フォーカスを示す四角形を描画
            e.DrawFocusRectangle()

        Catch eX As Exception

        End Try
    End Sub

#End Region

#Region "function"
    '**********************************************************************
    '*  機能    : 複写先に"\\"が有る場合は"A:"にする.
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Function ChkCopyToFolder(strCopyToFolder As String, ByRef rMsg As String) As eRetCode
        Dim bolChkCopyToFolder As eRetCode
        Dim intIndex As Integer
        Dim strRet As String
        Dim intCnt As Integer

        ' A UNC path is rewritten to look like a drive path so the checks below apply:
        ' "\\srv\share" becomes "@@srv\share", the first single backslash is found after srv, and
        ' the result is "A:\share". The argument is passed by value, so the caller's text is not
        ' changed.
        If strCopyToFolder.IndexOf("\\") = 0 Then
            strCopyToFolder = strCopyToFolder.Replace("\\", "@@")
            intIndex = strCopyToFolder.IndexOf("\")
            strCopyToFolder = "A:" & strCopyToFolder.Substring(intIndex)
        End If

        bolChkCopyToFolder = eRetCode.ok

        ''ルートのフォルダはだめ
        strRet = System.IO.Path.GetPathRoot(strCopyToFolder)
        ''\と\で文字列比較
        intCnt = strCopyToFolder.Length - strCopyToFolder.Replace("\", "").Length

        ' The drive root itself is refused: for "D:\" GetPathRoot returns "D:\", equal to the
        ' input. Otherwise the path must contain exactly one backslash, so only a folder directly
        ' under a root passes: "D:\backup" is ok, "D:\backup\video" fails, and "\\srv\share"
        ' passes as "A:\share". A one-level destination can equal an entry of the root-folder
        ' list, which is how startFileCopyExtend leaves the destination out of its scan.
        If strRet = strCopyToFolder Then
            bolChkCopyToFolder = eRetCode.failed
            rMsg = "ルート(フォルダなし)には複写できない."

            ''文字列の分割ができないこと
        ElseIf intCnt <> 1 Then
            bolChkCopyToFolder = eRetCode.failed
            rMsg = "ルートフォルダ以外(サブフォルダ)には複写できない"

        Else

        End If

        ' ok is returned only when neither rule fired; rMsg is left untouched in that case.
        Return bolChkCopyToFolder
    End Function
    '**********************************************************************
    '*  機能    : 前回設定値の取得
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub GetSaveFormSetting(bolGet As eGetSave)
        Dim strPath As String = pGetPath2Exe()                          ''\では無く￥で連結
        Dim strFile As String
        Dim strDta As String
        Dim intIndex As Integer = 0
        Dim dblWk As Double = 0
        Dim strKey As String
        Dim strContens As String = ""
        Dim bolBool As Boolean = False

        ' The settings file sits beside the executable and is named from pGetApp2RouteExecuteName
        ' and the form's Name, so each form keeps its own file.
        strFile = pAdd_PathFile(strPath, _
            pGetApp2RouteExecuteName & "_" & Name & ".ini")

        ''保存ならいる
        If bolGet = eGetSave.eGet Then
            ''ファイルがないなら見切るしかてゃ
            If System.IO.File.Exists(strFile) = False Then
                ' With no file, every control keeps its designer value.
                Exit Sub
            End If

            ''いったん
            Dim file As System.IO.StreamReader = New System.IO.StreamReader(strFile, Encoding.GetEncoding("Shift-JIS"))
            ' Each line is key:value, with the key keeping its colon; for "COPYTO:D:\backup" the
            ' first colon gives key "COPYTO:" and value "D:\backup", and later colons stay in the
            ' value. Lines without a colon, and the dated header whose key matches no case, are
            ' ignored.
            Try
                Do
                    strDta = file.ReadLine
                    ' ReadLine returns Nothing at end of file; VB string comparison treats Nothing
                    ' as empty, so that last read is skipped and then ends the loop.
                    If strDta <> "" Then
                        intIndex = InStr(strDta, ":")
                        If intIndex > 0 Then
                            strKey = Mid(strDta, 1, intIndex)
                            strContens = Mid(strDta, intIndex + 1)
                            dblWk = pIn2Number(strContens)
                            ' Check boxes were saved with Boolean.ToString, so "True" in any case
                            ' means checked and every other value means unchecked.
                            If UCase(strContens) = "TRUE" Then
                                bolBool = True
                            Else
                                bolBool = False
                            End If

                            Select Case strKey
                                Case "DRIVE:"
                                    ' Drive letters are shown upper-case and extensions lower-case
                                    ' regardless of how they were stored.
                                    txtDrive.Text = strContens.ToUpper
                                Case "EXTEND:"
                                    txtExtend.Text = strContens.ToLower
                                Case "COPYTO:"
                                    txtCopyTo.Text = strContens
                                Case "COPY:"
                                    ChkCopy.Checked = bolBool
                                Case "LOGPUT:"
                                    ChkLog.Checked = bolBool

                            End Select
                        End If
                    End If
                Loop Until strDta Is Nothing

                ' A read error is swallowed, and the controls set from the lines already read keep
                ' their new values.
                file.Close()
            Catch ex As Exception

            End Try

        Else

            ''あるなら消して新規作成
            If System.IO.File.Exists(strFile) = True Then
                ' The old file is deleted and then rewritten; if it still exists afterwards, for
                ' example because it is locked, the method returns without writing and the old
                ' values remain.
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
                If System.IO.File.Exists(strFile) = True Then
                    Exit Sub
                End If
            End If
            ' Shift-JIS is used for both writing and reading, so paths with Japanese characters
            ' read back as written.
            Dim file As System.IO.StreamWriter = New IO.StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))

            Try
                file.WriteLine("------------------------------------------------------")
                file.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                file.WriteLine("------------------------------------------------------")
                ' These keys and their colons must match the Case labels used when loading.
                file.WriteLine("DRIVE:" & txtDrive.Text)
                file.WriteLine("EXTEND:" & txtExtend.Text.ToLower)
                file.WriteLine("COPYTO:" & txtCopyTo.Text)
                file.WriteLine("COPY:" & ChkCopy.Checked.ToString)
                file.WriteLine("LOGPUT:" & ChkLog.Checked.ToString)

                file.Close()

            Catch ex As Exception

            End Try
        End If

    End Sub
    '**********************************************************************
    '*  機能    : 除外フォルダ対象を保存します.
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub GetSaveExclusionFolderList(bolGet As eGetSave)
        Dim strPath As String = pGetPath2Exe()                          ''\では無く￥で連結
        Dim strFile As String
        Dim strDta As String
        Dim intIndex As Integer
        Dim strMsg As String = ""

        ' One folder path per line, in a file beside the executable named after the form.
        strFile = pAdd_PathFile(strPath, Name & "_ExclusionFolder.lst")

        ''保存ならいる
        If bolGet = eGetSave.eGet Then
            ' Sorting is off while items are added and switched on afterwards, which sorts the
            ' loaded list once.
            LstExclusionFolder.Items.Clear()
            LstExclusionFolder.Sorted = False

            If IO.File.Exists(strFile) = False Then
            Else
                ''いったん
                Dim file As System.IO.StreamReader = New System.IO.StreamReader(strFile, Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strDta = file.ReadLine
                        If strDta <> "" Then
                            ' Blank lines and the end-of-file Nothing are skipped by the same
                            ' empty-string comparison used in GetSaveFormSetting.
                            pAddListBoxItem(strDta, LstExclusionFolder, True, False, False, False, False, False, True)
                        End If
                    Loop Until strDta Is Nothing

                    file.Close()
                Catch ex As Exception
                    ' Read errors are reported in a message box, while errors on the settings file
                    ' pass silently.
                    strMsg = "GetSaveExclusionFolderList.Read.でエラーがありました."
                    strMsg = strMsg & vbCrLf & " " & ex.Message
                    strMsg = strMsg & vbCrLf & "のエラーがありました."
                    MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If

            LstExclusionFolder.Sorted = True
        Else

            ''あるなら消して新規作成
            If IO.File.Exists(strFile) = True Then
                Try
                    IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
                If IO.File.Exists(strFile) = True Then
                    Exit Sub
                End If
            End If

            Dim file As IO.StreamWriter = New IO.StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))

            Try
                ' Items are written in the list's current sorted order.
                For intIndex = 0 To LstExclusionFolder.Items.Count - 1
                    file.WriteLine(LstExclusionFolder.Items(intIndex).ToString)
                Next
                file.Close()

            Catch ex As Exception
                strMsg = "GetSaveExclusionFolderList.Save.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

    End Sub
    '**********************************************************************
    '*  機能    : Drive名の取得
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Function GetDrives() As String()
        Dim strDrives() As String = Nothing

        ' Splits the drive text on commas after lower-casing, so "C,d" gives "c" and "d". Entries
        ' are not trimmed, and SerchTopFolder matches each one against bare drive letters, so
        ' every entry has to be a single letter.
        If txtDrive.Text.IndexOf(",") = -1 Then
            ReDim strDrives(0)
            strDrives(0) = txtDrive.Text.ToLower
        Else
            strDrives = txtDrive.Text.ToLower.Split(","c)
        End If

        Return strDrives
    End Function
    '**********************************************************************
    '*  機能    : 拡張子の取得
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Function GetExtents() As String()
        Dim strExtents() As String = Nothing

        ' Same split as GetDrives; each entry becomes the pattern "*." followed by the entry, so
        ' "mp4,mov" searches "*.mp4" and "*.mov". Entries are used as written, without trimming.
        If txtExtend.Text.IndexOf(",") = -1 Then
            ReDim strExtents(0)
            strExtents(0) = txtExtend.Text.ToLower
        Else
            strExtents = txtExtend.Text.ToLower.Split(","c)
        End If

        Return strExtents
    End Function
    '**********************************************************************
    '*  機能    : ログフォルダの取得
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Function GetFolderLog() As String
        ' The log folder under pGetAppPath is created on every call, so callers can open or write
        ' to it directly.
        Dim strPath As String = pAdd_PathFileNet(pGetAppPath, "log")

        pCreateFolder(strPath)

        Return strPath

    End Function
    '**********************************************************************
    '*  機能    : ドライブ内のルートの取得
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Function SerchTopFolder() As eRetCode
        Dim bolret As eRetCode = eRetCode.failed
        Dim intIndex As Integer = 0
        Dim intIdx As Integer = 0
        Dim strDrives() As String = Nothing
        Dim strMsg As String = ""
        Dim arrayFolders() As String = Nothing
        ' Names such as "C:\" are reduced below to lower-case letters so they can be compared with
        ' the entries from GetDrives.
        Dim lDrives() As String = System.IO.Directory.GetLogicalDrives()
        Dim strItem As String = ""
        Dim bolFound As Boolean = False


        Try
            ' The list is cleared and left unsorted while filling, then sorted once at the end.
            LstRootFolder.Items.Clear()
            LstRootFolder.Sorted = False

            'ドライブの一覧を取得する 
            For intIndex = 0 To lDrives.Length - 1
                lDrives(intIndex) = lDrives(intIndex).Substring(0, 1).ToLower
            Next

            strDrives = GetDrives()
            ''存在するドライブの確認
            For intIndex = 0 To strDrives.Length - 1
                bolFound = False
                For intIdx = 0 To lDrives.Length - 1
                    If strDrives(intIndex) = lDrives(intIdx) Then
                        bolFound = True
                        Exit For
                    End If
                Next
                If bolFound = False Then
                    strDrives(intIndex) &= ":NG"
                End If
            Next
            For intIndex = 0 To strDrives.Length - 1
                If strDrives(intIndex).IndexOf(":NG") > -1 Then
                    Continue For
                End If

                strItem = strDrives(intIndex) & ":\"
                ' Only the immediate subfolders of each drive root are listed; files lying
                ' directly in a root are never in the list and so are never copied.
                arrayFolders = System.IO.Directory.GetDirectories(strItem)
                For intIdx = 0 To arrayFolders.Length - 1

                    ' Each test looks for the text right after the root, so folders whose names
                    ' start with $ or with the named system folder texts are left out of the list.
                    If arrayFolders(intIdx).ToLower.IndexOf(":\$") > -1 Then
                        ''システムフォルダは除外
                        Continue For
                    End If
                    If arrayFolders(intIdx).ToLower.IndexOf(":\system volume information") > -1 Then
                        ''システムフォルダは除外
                        Continue For
                    End If
                    If arrayFolders(intIdx).ToLower.IndexOf(":\config.msi") > -1 Then
                        ''システムフォルダは除外
                        Continue For
                    End If
                    If arrayFolders(intIdx).ToLower.IndexOf(":\recovery") > -1 Then
                        ''システムフォルダは除外
                        Continue For
                    End If

                    LstRootFolder.Items.Add(arrayFolders(intIdx))
                Next
            Next

            ' ok is returned only when every available requested drive was listed without an
            ' exception.
            bolret = eRetCode.ok

        Catch ex As Exception
            ' One failing drive, such as one that is not ready or cannot be read, ends the whole
            ' listing; folders already added stay in the list and the result is failed.
            strMsg = "SerchTopFolder.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        LstRootFolder.Sorted = True

        Return bolret

    End Function
    '**********************************************************************
    '*  機能    : 処理開始
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub startFileCopyExtend()
        Dim strCopyFrom As String = ""
        Dim strFilePath As String = ""
        ' Destination as typed; each source file's path below its drive root is appended to it.
        Dim strCopyToRootFolder As String = txtCopyTo.Text
        Dim strDirFrom As String = ""
        Dim strDirTo As String = ""
        Dim strExtents() As String = GetExtents()
        Dim strRootFolder As String = ""
        Dim intIndex As Integer = 0
        Dim intIndexException As Integer
        Dim bolException As Boolean = False
        Dim strMsg As String = ""
        Dim files As IEnumerable(Of String) = Nothing
        ' Every matching source path collected from the scanned root folders, in scan order.
        Dim kobetsu As New List(Of String)
        Dim timeStartDo As Date = Now
        Dim dblCnt1 As Double = 0.0
        Dim dblCnt2 As Double = 0.0
        Dim intSeikou As Integer = 0
        Dim intShippai As Integer = 0
        ' Read at the start, so toggling the check box during the run does not change whether the
        ' log file is written.
        Dim bolLogPut As Boolean = ChkLog.Checked
        Dim tmpFolderLog As String = GetFolderLog()

        ' The root-folder list is rebuilt before every run; a failed listing has already shown its
        ' own message, so that branch does nothing more.
        pRetVal = SerchTopFolder()

        If pRetVal = eRetCode.failed Then
        ElseIf LstRootFolder.Items.Count = 0 Then
            strMsg = "startFileCopyExtend.でエラーがありました."
            strMsg = strMsg & vbCrLf & " 処理対象のフォルダはありませんでした."
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            If mbolAutoRun = False Then
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else

            ' LstLog is cleared for each run, so it holds only this run's lines.
            LstLog.Items.Clear()
            LstLog.Sorted = False
            If mbolAutoRun = True Then
                loAddListBoxLog("自動処理の実行")
                If ChkMove.Checked = True Then
                    loAddListBoxLog(" ファイルの移動")
                End If
            End If

            PanLog.Visible = True
            PanLog.BringToFront()

            txtFileNum.Text = ""
            Application.DoEvents()

            ''除外フォルダとルートフォルダの見比べ
            loAddListBoxLog("")
            loAddListBoxLog("処理開始  :" & timeStartDo.ToString("yyyy/MM/dd HH:mm:ss"))
            loAddListBoxLog("    対象  :" & txtDrive.Text)
            loAddListBoxLog("    拡張子:" & txtExtend.Text)
            loAddListBoxLog("    出力先:" & txtCopyTo.Text)
            loAddListBoxLog("")

            If LstExclusionFolder.Items.Count = 0 Then
                loAddListBoxLog("    除外フォルダ:(なし)")
            Else

            End If

            pShowMessageLabel(Me, lblMessage, True, "対象を調査中です...")

            Try
                objProgressBar.Minimum = 0
                objProgressBar.Value = 0
                ' Progress runs one step per root folder, plus one.
                objProgressBar.Maximum = LstRootFolder.Items.Count + 1
                objProgressBar.Visible = True
                txtMessage.Visible = True

                Application.DoEvents()

                For intIndex = 0 To LstRootFolder.Items.Count - 1

                    bolException = False
                    ' Selecting each root in turn shows in the list which folder is being scanned.
                    LstRootFolder.SelectedIndex = intIndex       '選択順
                    objProgressBar.Value = intIndex + 1
                    strRootFolder = LstRootFolder.Items(intIndex).ToString

                    txtMessage.Text = strRootFolder
                    Application.DoEvents()

                    ' The destination is skipped when its text equals a root folder, case ignored,
                    ' so copies already made are not scanned again; destination "D:\backup" equals
                    ' root "d:\backup".
                    If strRootFolder.ToLower = txtCopyTo.Text.ToLower.Trim Then
                        bolException = True
                        loAddListBoxLog(" 除外フォルダ(出力先):" & txtCopyTo.Text.ToLower.Trim)
                    Else
                        ' Otherwise the folder is skipped if it equals any exclusion entry, case
                        ' ignored; only whole root-folder paths can match.
                        For intIndexException = 0 To LstExclusionFolder.Items.Count - 1
                            If strRootFolder.ToLower = LstExclusionFolder.Items(intIndexException).ToString.ToLower Then
                                bolException = True
                                loAddListBoxLog(" 除外フォルダ:" & LstExclusionFolder.Items(intIndexException))
                                Exit For
                            End If
                        Next
                    End If

                    If bolException = False Then    '除外フォルダでは無い

                        Try
                            ' The counts before and after this folder give its own total: with 10
                            ' paths collected before and 25 after, the folder is logged with 15.
                            dblCnt1 = kobetsu.Count()
                            For intIndexLocal = 0 To strExtents.Length - 1
                                files = Nothing
                                ' Each extension searches the whole subtree of the root folder;
                                ' stop is checked after each extension, so a stop request waits
                                ' for the current search.
                                files = System.IO.Directory.EnumerateFiles(strRootFolder, "*." & strExtents(intIndexLocal), System.IO.SearchOption.AllDirectories)
                                If files.Count = 0 Then
                                Else
                                    '検索結果を順に取得する
                                    For Each f In files
                                        kobetsu.Add(f)
                                    Next
                                End If

                                If mbolStop = True Then Exit For
                            Next
                            dblCnt2 = kobetsu.Count()

                            txtFileNum.Text = kobetsu.Count.ToString("#,##0")
                            strMsg = "  フォルダ:" & pAddRightSpace(strRootFolder, 30) & " - 件数:" & (dblCnt2 - dblCnt1).ToString("#,##0")
                            loAddListBoxLog(strMsg)
                        Catch ex As Exception
                            ' A folder that cannot be enumerated, for example one denied access,
                            ' logs two ERROR lines and the scan moves on to the next root; paths
                            ' found in it before the error stay collected.
                            strMsg = " ERROR:" & strRootFolder
                            loAddListBoxLog(strMsg)
                            strMsg = " ERROR:" & ex.Message.Replace(vbCrLf, "")
                            loAddListBoxLog(strMsg)
                        End Try

                    End If

                    ' Leaving this loop still continues with the phase below, which checks
                    ' mbolStop only in the copy branch, after each file.
                    If mbolStop = True Then Exit For
                Next
                ''検索結果になります.

                strMsg = "  該当ファイル数:" & kobetsu.Count.ToString("#,##0")
                loAddListBoxLog(strMsg)

                objProgressBar.Minimum = 0
                objProgressBar.Value = 0
                ' Progress is rescaled to one step per collected file.
                objProgressBar.Maximum = kobetsu.Count + 1
                ' With Copy unchecked the run only reports: each file is logged as already present
                ' at the destination, or by its source path, and nothing is written.
                If ChkCopy.Checked = False Then
                    pShowMessageLabel(Me, lblMessage, True, "リスト作成中です...")
                    For intIndex = 0 To kobetsu.Count - 1
                        strCopyFrom = kobetsu(intIndex)
                        txtMessage.Text = strCopyFrom
                        objProgressBar.Value = intIndex
                        Application.DoEvents()
                        ' Substring(3) drops the three-character drive prefix such as "d:\", so
                        ' "d:\clips\a.mp4" with destination "E:\backup" maps to
                        ' "E:\backup\clips\a.mp4".
                        strDirTo = pAdd_PathFile(strCopyToRootFolder, strCopyFrom.Substring(3, strCopyFrom.Length - 3).Trim)
                        pRetVal = pChk_File(strDirTo)
                        If pRetVal = eRetCode.ok Then

                            strMsg = "   既に存在:" & strDirTo
                            loAddListBoxLog(strMsg)
                        Else
                            strMsg = "           :" & strCopyFrom
                            loAddListBoxLog(strMsg)
                        End If
                    Next
                Else

                    pShowMessageLabel(Me, lblMessage, True, "複写中です...")
                    For intIndex = 0 To kobetsu.Count - 1
                        strCopyFrom = kobetsu(intIndex)
                        ' Same mapping as in the listing branch.
                        strDirTo = pAdd_PathFile(strCopyToRootFolder, strCopyFrom.Substring(3, strCopyFrom.Length - 3).Trim)
                        txtMessage.Text = strCopyFrom
                        objProgressBar.Value = intIndex
                        Application.DoEvents()
                        pRetVal = pChk_File(strDirTo)
                        ' Existence of the name is the only test for skipping the copy. In move
                        ' mode the source is deleted only when the file there has the same content.
                        If pRetVal = eRetCode.ok Then
                            strMsg = "   既に存在:" & strDirTo
                            loAddListBoxLog(strMsg)
                            ' Here a source is deleted only in move mode and only when
                            ' pChk_FileSame confirms both files match; an already-present
                            ' destination never counts toward the success or failure totals.
                            If ChkMove.Checked = True AndAlso pChk_FileSame(strCopyFrom, strDirTo) = eRetCode.ok Then
                                '2019/05/14

                                pRetVal = pFileDelete(strCopyFrom, "")

                                If pRetVal = eRetCode.failed Then

                                Else

                                    ''2019/08/24
                                    '移動があればログを取ります.
                                    Try
                                        ' A small note is left where the moved file was, named
                                        ' after it with "_(移動).txt" appended and recording the
                                        ' time, source and destination; failing to write it is
                                        ' ignored.
                                        strFilePath = strCopyFrom & "_(移動).txt"
                                        Dim fileWrite As System.IO.StreamWriter = New System.IO.StreamWriter(strFilePath, False, Encoding.GetEncoding("Shift-JIS"))

                                        fileWrite.WriteLine("処理日     :" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                                        fileWrite.WriteLine("Delete From:" & strCopyFrom)
                                        fileWrite.WriteLine("Move   To  :" & strDirTo)

                                        fileWrite.Close()
                                    Catch ex As Exception
                                    End Try

                                End If

                            End If
                        Else
                            ' The folder of the destination file comes from
                            ' pGetFilePathName2PathNameNet and is created before copying, so
                            ' nested folders of the source tree are reproduced.
                            strDirFrom = pGetFilePathName2PathNameNet(strDirTo)

                            pCreateFolder(strDirFrom)

                            pFileCopy(strCopyFrom, strDirTo)
                            ' Success is judged by the destination file existing after pFileCopy,
                            ' not by the copy call itself.
                            pRetVal = pChk_File(strDirTo)
                            If pRetVal = eRetCode.ok Then
                                strMsg = "       成功:" & strCopyFrom
                                intSeikou = intSeikou + 1
                                ' Move mode deletes the source only after that check passes, then
                                ' writes the same note as for an already-present file.
                                If ChkMove.Checked = True Then
                                    '2019/05/14

                                    pRetVal = pFileDelete(strCopyFrom, "")

                                    If pRetVal = eRetCode.failed Then

                                    Else

                                        ''2019/08/24
                                        '移動があればログを取ります.
                                        Try
                                            strFilePath = strCopyFrom & "_(移動).txt"
                                            Dim fileWrite As System.IO.StreamWriter = New System.IO.StreamWriter(strFilePath, False, Encoding.GetEncoding("Shift-JIS"))

                                            fileWrite.WriteLine("処理日     :" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                                            fileWrite.WriteLine("Delete From:" & strCopyFrom)
                                            fileWrite.WriteLine("Move   To  :" & strDirTo)

                                            fileWrite.Close()
                                        Catch ex As Exception
                                        End Try

                                    End If
                                End If
                            Else
                                strMsg = " ERROR.失敗:" & strCopyFrom
                                intShippai = intShippai + 1
                            End If
                            ' Only files copied in this branch are logged here; already-present
                            ' files were logged in their own branch.
                            loAddListBoxLog(strMsg)
                        End If
                        ' DoEvents after every file lets Stop clicks and repaints through.
                        Application.DoEvents()

                        If mbolStop = True Then Exit For
                    Next

                    ' Totals cover copies made in this run; files already present are in neither
                    ' count.
                    strMsg = " 成功:" & intSeikou.ToString("#,##0")
                    loAddListBoxLog(strMsg)
                    strMsg = " 失敗:" & intShippai.ToString("#,##0")
                    loAddListBoxLog(strMsg)
                End If

            Catch ex As Exception
                ' An unexpected error ends both phases; interactively it is shown, in auto-run it
                ' is not reported, and the closing log lines below are still written.
                strMsg = "startFileCopyExtend.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                If mbolAutoRun = False Then
                    MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End Try
        End If

        ' Logged whether the stop came during scanning or during copying.
        If mbolStop = True Then
            loAddListBoxLog(" 中断しました.")
        End If

        strMsg = "処理終了 : " & Now.ToString("yyyy/MM/dd HH:mm:ss")
        loAddListBoxLog(strMsg)

        ' PutLstLogToFile appends LstLog to the same daily file name that the auto-run writer
        ' uses.
        If bolLogPut = True Then
            ''ListBoxをlogへ出力
            PutLstLogToFile()
        End If

        objProgressBar.Visible = False
        txtMessage.Visible = False
        ' The panel stays visible with the log after the run; CmdClose_Click hides it.
        PanLog.Visible = True

    End Sub
    '**********************************************************************
    '*  機能    : LstLogへの追加
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub loAddListBoxLog(strPut As String)
        Dim strPath As String
        Dim strFile As String

        ' Interactive runs, and auto-runs whose log file could not be used, write to LstLog;
        ' otherwise each line goes to the daily file.
        If mbolAutoRun = False Or mbolOpenWriterError = True Then
            pAddListBoxItem(strPut, LstLog, False, False, True, False, False, False, True)
        Else

            strPath = pGetPath2Exe()
            ' The name is logCopyExtend followed by the current yyyyMMdd date and .txt, in a log
            ' folder beside the executable.
            strFile = "logCopyExtend" & Now.ToString("yyyyMMdd") & ".txt"

            Try

                If mbolOpenWriter = False Then

                    strPath = pAdd_PathFileNet(strPath, "log")
                    pCreateFolder(strPath)
                    strFile = pAdd_PathFileNet(strPath, strFile)

                    ' Opened with append False, so the first auto-run line of a process replaces
                    ' any file of that name from earlier in the day; AutoFlush sends each line to
                    ' the file as it is written.
                    mSwrite = New StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))
                    mSwrite.AutoFlush = True
                    mSwrite.WriteLine("")
                    mSwrite.WriteLine("#ログ出力日時:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                    mSwrite.WriteLine("")
                    mbolOpenWriter = True
                End If

                If mbolOpenWriter = True Then
                    mSwrite.WriteLine(strPut)
                End If
            Catch ex As Exception
                ' After any failure the flag routes this line and all later ones to LstLog.
                mbolOpenWriterError = True
                pAddListBoxItem(strPut, LstLog, False, False, True, False, False, False, True)
            End Try
        End If
    End Sub
    '**********************************************************************
    '*  機能    : LstLogのフィル出力
    '*  戻り値  :
    '*  備考    :
    '**********************************************************************
    Private Sub PutLstLogToFile()
        Dim strPath As String
        Dim strFile As String
        Dim intIndex As Integer = 0

        strPath = pGetPath2Exe()
        ' Same daily file name as the auto-run log, opened below with append True, so several
        ' interactive runs on one day accumulate in one file.
        strFile = "logCopyExtend" & Now.ToString("yyyyMMdd") & ".txt"


        ' Any error, such as the file being in use, is swallowed and nothing more is written.
        Try
            txtMessage.Text = "ログを出力中です..."


            strPath = pAdd_PathFileNet(strPath, "log")
            pCreateFolder(strPath)


            strFile = pAdd_PathFileNet(strPath, strFile)


            Dim swrite As StreamWriter = New StreamWriter(strFile, True, Encoding.GetEncoding("Shift-JIS"))
            swrite.WriteLine("")
            swrite.WriteLine("#ログ出力日時:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
            swrite.WriteLine("")
            ' An empty log still produces a header and "ログなし." so each run leaves an entry.
            If LstLog.Items.Count = 0 Then
                swrite.WriteLine("ログなし.")
            Else
                For intIndex = 0 To LstLog.Items.Count - 1
                    swrite.WriteLine(LstLog.Items(intIndex))
                Next
            End If
            ' A dashed line separates runs within the day's file.
            swrite.WriteLine("-------------------------------------------------------------")

            swrite.Close()


        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
