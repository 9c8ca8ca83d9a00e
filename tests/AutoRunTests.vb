''' <summary>
''' The unattended run, started as a scheduled task starts it: talleDor.exe /S:AUTO or /S:MOVE.
''' </summary>
Public Class AutoRunTests
    Inherits FormTestBase

    <Fact>
    Sub Auto_CopiesLogsAndExitsWithoutSaving()
        ' The copy keeps the folder tree below the drive: tdA/b/x.mp4 lands at the same relative
        ' path under Dest, and the source stays in place.
        MakeFiles("tdA/b/x.mp4")
        Directory.CreateDirectory(Dest)
        WriteIni("DRIVE:/", "EXTEND:mp4", "COPYTO:" & DestText, "COPY:True", "LOGPUT:True")
        Dim strIni = File.ReadAllText(IniFile)

        Assert.Equal(0, RunExe("/S:AUTO"))

        Assert.True(File.Exists(Dest & "/tdA/b/x.mp4"))
        Assert.True(File.Exists(Drive & "/tdA/b/x.mp4"))
        Dim strLog = ReadLog()
        Assert.Contains("自動処理の実行", strLog)
        Assert.Contains("  フォルダ:/:\/tdA", strLog)
        Assert.Contains("       成功:/:\/tdA/b/x.mp4", strLog)
        Assert.Contains(" 成功:1", strLog)
        ' The automatic run leaves the ini file exactly as it was before the run.
        Assert.Equal(strIni, File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Sub Move_DeletesCopiedOrSameSourcesAndLeavesANote()
        MakeFiles("tdA/x.mp4", "tdA/y.mp4", "tdA/z.mp4", "tdB/big.mp4")
        ' New Byte(199999) holds 200000 bytes, more than the 64 KiB tmpfs mounted below, so only
        ' this copy runs out of space.
        File.WriteAllBytes(Drive & "/tdB/big.mp4", New Byte(199999) {})
        Directory.CreateDirectory(Dest & "/tdA")
        File.WriteAllText(Dest & "/tdA/y.mp4", "tdA/y.mp4")
        File.WriteAllText(Dest & "/tdA/z.mp4", "another z")
        ' The copy of big.mp4 fails on a destination that is full.
        Directory.CreateDirectory(Dest & "/tdB")
        Process.Start("mount", "-t tmpfs -o size=64k tmpfs " & Dest & "/tdB").WaitForExit()
        WriteIni("DRIVE:/", "EXTEND:mp4", "COPYTO:" & DestText, "COPY:True", "LOGPUT:False")
        Try
            ' The lower-case switch must work like /S:MOVE.
            Assert.Equal(0, RunExe("/s:move"))
        Finally
            Process.Start("umount", Dest & "/tdB").WaitForExit()
        End Try

        Assert.True(File.Exists(Dest & "/tdA/x.mp4"))
        ' x.mp4 was copied, and y.mp4 already had identical content at the destination, because
        ' MakeFiles writes each file's relative path as its text. Both sources are deleted and
        ' replaced by a note whose second line names the file.
        For Each strFile In {"x.mp4", "y.mp4"}
            Assert.False(File.Exists(Drive & "/tdA/" & strFile))
            Dim strNote = File.ReadAllLines(Drive & "/tdA/" & strFile & "_(移動).txt", SJis)
            Assert.Equal("Delete From:/:\/tdA/" & strFile, strNote(1))
        Next
        ' z.mp4 differs from its destination copy, so both are kept and no note is written.
        Assert.Equal("tdA/z.mp4", File.ReadAllText(Drive & "/tdA/z.mp4"))
        Assert.Equal("another z", File.ReadAllText(Dest & "/tdA/z.mp4"))
        Assert.False(File.Exists(Drive & "/tdA/z.mp4_(移動).txt"))
        ' The failed copy keeps its source and is logged as an error.
        Assert.True(File.Exists(Drive & "/tdB/big.mp4"))
        Dim strLog = ReadLog()
        Assert.Contains(" ファイルの移動", strLog)
        Assert.Contains(" ERROR.失敗:/:\/tdB/big.mp4", strLog)
    End Sub

    <Fact>
    Sub Checks_AreLoggedAndOnlyATopFolderOrShareIsTaken()
        MakeFiles("tdA/x.mp4")
        Directory.CreateDirectory(Dest & "/sub")
        Directory.CreateDirectory("/pc/share")
        ' Each case is drive|destination|expected log text: an empty drive, copying to a root,
        ' copying to a subfolder, and finally a share's top folder, which succeeds.
        For Each strCase In {"|" & DestText & "|ドライブ名が未設定です.",
                             "x|/|ルート(フォルダなし)には複写できない.",
                             "/|" & DestText & "\sub|ルートフォルダ以外(サブフォルダ)には複写できない",
                             "/|\\pc\share|       成功:/:\/tdA/x.mp4"}
            Dim strPart = strCase.Split("|"c)
            WriteIni("DRIVE:" & strPart(0), "EXTEND:mp4", "COPYTO:" & strPart(1), "COPY:True", "LOGPUT:False")
            Assert.Equal(0, RunExe("/S:AUTO"))
            Assert.Contains(strPart(2), ReadLog())
        Next
        ' Only the last case copies, and its tree lands below the share folder.
        Assert.True(File.Exists("/pc/share/tdA/x.mp4"))
    End Sub

End Class
