Imports System.Reflection

''' <summary>
''' Drives the real form: the files beside the exe, test data below the stand-in drive folder "/:",
''' controls found by name, message boxes closed and read, and the exe run as a child process.
''' </summary>
Public MustInherit Class FormTestBase
    Implements IDisposable

    Protected Shared ReadOnly ExeFolder As String = Path.GetDirectoryName(GetType(talleDor.frmFileExtendCopy).Assembly.Location)
    Protected Shared ReadOnly IniFile As String = Path.Combine(ExeFolder, "talleDor_frmFileExtendCopy.ini")
    Protected Shared ReadOnly ListFile As String = Path.Combine(ExeFolder, "frmFileExtendCopy_ExclusionFolder.lst")
    Protected Shared ReadOnly LogFile As String = Path.Combine(ExeFolder, "log", "logCopyExtend" & Now.ToString("yyyyMMdd") & ".txt")
    Protected Shared ReadOnly SJis As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")
    ' Drive "/" reads its top folders from "/:"; the destination is a top folder with one "\".
    Protected Const Drive As String = "/:"
    Protected Const Dest As String = "/tmp/talleDorTest"
    Protected Const DestText As String = "/tmp\talleDorTest"

    Sub New()
        Dispose()
        Directory.CreateDirectory(Drive)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.CreateDirectory(Drive)
        For Each strDir In Directory.GetDirectories(Drive, "td*")
            Directory.Delete(strDir, True)
        Next
        If Directory.EnumerateFileSystemEntries(Drive).Any = False Then Directory.Delete(Drive)
        For Each strDir In {Dest, "/pc", Path.GetDirectoryName(LogFile)}
            If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        Next
        File.Delete(IniFile)
        File.Delete(ListFile)
    End Sub

    ''' <summary>Makes files below the stand-in drive, e.g. "tdA/x.mp4".</summary>
    Protected Shared Sub MakeFiles(ParamArray strFiles() As String)
        For Each strFile In strFiles
            Dim strPath = Path.Combine(Drive, strFile)
            Directory.CreateDirectory(Path.GetDirectoryName(strPath))
            File.WriteAllText(strPath, strFile)
        Next
    End Sub

    Protected Shared Sub WriteIni(ParamArray strLines() As String)
        File.WriteAllLines(IniFile, strLines, SJis)
    End Sub

    Protected Shared Function OpenForm() As talleDor.frmFileExtendCopy
        Dim frm As New talleDor.frmFileExtendCopy
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Protected Shared Function Ctl(Of T As Control)(frm As Form, strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Protected Shared Function LogLines(frm As Form) As String()
        Return Ctl(Of ListBox)(frm, "LstLog").Items.Cast(Of String).ToArray
    End Function

    ''' <summary>Runs a protected On... method of a control, as the user's action would.</summary>
    Protected Shared Sub Raise(ctl As Control, strMethod As String, objArgs As EventArgs)
        ctl.GetType.GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {objArgs})
    End Sub

    ''' <summary>
    ''' Does an action; message boxes that open meanwhile are closed and their texts returned, or
    ''' another dialog is answered by objAnswer.
    ''' </summary>
    Protected Shared Function Answering(objAction As Action, Optional objAnswer As Action(Of Form) = Nothing) As List(Of String)
        Dim lstMsg As New List(Of String)
        Using objTimer As New Timer With {.Interval = 50}
            AddHandler objTimer.Tick,
                Sub()
                    For Each frmBox In Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f IsNot talleDor.frmFileExtendCopy).ToList
                        If objAnswer IsNot Nothing Then
                            objAnswer(frmBox)
                        Else
                            lstMsg.Add(CStr(frmBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmBox)))
                            frmBox.Close()
                        End If
                    Next
                End Sub
            objTimer.Start()
            objAction()
        End Using
        Return lstMsg
    End Function

    ''' <summary>Runs talleDor.exe with one switch as a scheduled task would; returns the exit code.</summary>
    Protected Shared Function RunExe(strSwitch As String) As Integer
        Dim objInfo As New ProcessStartInfo("mono", "talleDor.exe " & strSwitch) With {.WorkingDirectory = ExeFolder, .UseShellExecute = False}
        Using objProcess = Process.Start(objInfo)
            If objProcess.WaitForExit(30000) = False Then
                objProcess.Kill()
                Return -1
            End If
            Return objProcess.ExitCode
        End Using
    End Function

    Protected Shared Function ReadLog() As String
        Return File.ReadAllText(LogFile, SJis)
    End Function

End Class
