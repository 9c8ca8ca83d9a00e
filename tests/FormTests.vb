Public Class FormTests
    <Fact>
    Sub Start()
        Dim frm As New talleDor.frmFileExtendCopy
        frm.Show()
        Application.DoEvents()
        Console.WriteLine(frm.Text & " " & GetType(talleDor.frmFileExtendCopy).Assembly.Location & " " & Threading.Thread.CurrentThread.GetApartmentState().ToString)
        Assert.Equal(473, frm.Width)
        frm.Close()
    End Sub
End Class
