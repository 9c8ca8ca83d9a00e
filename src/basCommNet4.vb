' Gives a Windows Forms program a wait that keeps processing UI messages, and a URL decode that
' returns the input unchanged if decoding throws.
Option Explicit On


Module basCommNet4

    ''' <summary>
    ''' 指定ミリ秒数Sleepする(単位はmSec)
    ''' </summary>
    ''' <param name="mSec">秒数mSec</param>
    Public Sub pSleepDoEvents(mSec As Long)

        Dim lngCount As Long
        ' Waits in 10 ms slices, so 25 runs three passes (about 30 ms); zero or negative runs
        ' none.
        For lngCount = 0 To mSec - 1 Step 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' URLの文字列を置換する(逆コーディング)
    ''' System.Web.HttpUtility.UrlDecodeをSystem.Net.WebUtility.UrlDecodeに置換
    ''' </summary>
    ''' <param name="strIn">URLの文字列strIn</param>
    ''' <returns>デコード後のURL文字列を返す</returns>
    Public Function pURLDecode(strIn As String) As String
        Dim strRet As String
        ' Preset so a caught exception returns the input unchanged.
        strRet = strIn

        Try
            strRet = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception
            'DoNoting.
        End Try

        Return strRet
    End Function

End Module
