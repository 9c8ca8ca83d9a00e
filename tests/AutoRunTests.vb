''' <summary>
''' The unattended run, started as a scheduled task starts it: talleDor.exe /S:AUTO or /S:MOVE.
''' </summary>
Public Class AutoRunTests
    Inherits FormTestBase

    <Fact>
    Sub Auto_CopiesLogsAndExitsWithoutSaving()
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
        Assert.Equal(strIni, File.ReadAllText(IniFile))
    End Sub

    <Fact>
    Sub Move_DeletesSourcesAndLeavesANote()
        MakeFiles("tdA/x.mp4", "tdA/y.mp4")
        Directory.CreateDirectory(Dest & "/tdA")
        File.WriteAllText(Dest & "/tdA/y.mp4", "already there")
        WriteIni("DRIVE:/", "EXTEND:mp4", "COPYTO:" & DestText, "COPY:True", "LOGPUT:False")

        Assert.Equal(0, RunExe("/s:move"))

        Assert.True(File.Exists(Dest & "/tdA/x.mp4"))
        For Each strFile In {"x.mp4", "y.mp4"}
            Assert.False(File.Exists(Drive & "/tdA/" & strFile))
            Dim strNote = File.ReadAllLines(Drive & "/tdA/" & strFile & "_(移動).txt", SJis)
            Assert.Equal("Delete From:/:\/tdA/" & strFile, strNote(1))
        Next
        Assert.Contains(" ファイルの移動", ReadLog())
    End Sub

    <Fact>
    Sub Checks_AreLoggedAndOnlyATopFolderOrShareIsTaken()
        MakeFiles("tdA/x.mp4")
        Directory.CreateDirectory(Dest & "/sub")
        Directory.CreateDirectory("/pc/share")
        For Each strCase In {"|" & DestText & "|ドライブ名が未設定です.",
                             "x|/|ルート(フォルダなし)には複写できない.",
                             "/|" & DestText & "\sub|ルートフォルダ以外(サブフォルダ)には複写できない",
                             "/|\\pc\share|       成功:/:\/tdA/x.mp4"}
            Dim strPart = strCase.Split("|"c)
            WriteIni("DRIVE:" & strPart(0), "EXTEND:mp4", "COPYTO:" & strPart(1), "COPY:True", "LOGPUT:False")
            Assert.Equal(0, RunExe("/S:AUTO"))
            Assert.Contains(strPart(2), ReadLog())
        Next
        Assert.True(File.Exists("/pc/share/tdA/x.mp4"))
    End Sub

End Class
