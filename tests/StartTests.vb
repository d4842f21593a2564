Imports System.Diagnostics
Imports System.IO

''' <summary>
''' mono ToshoTests.exe PROGRAM.exe starts the program through its own Main, as a user does, and
''' prints each message box it shows; StartTests reads them.
''' </summary>
Public Module StartProbe
    <STAThread>
    Public Sub Main(args() As String)
        Dim d As New Dialogs
        AddHandler d.Shown, Sub(text) Console.WriteLine(text)
        Reflection.Assembly.LoadFrom(args(0)).EntryPoint.Invoke(Nothing, Nothing)
    End Sub
End Module

Public Class StartTests

    ' The expiry check stays in force: a normal start shows the message and ends before anything else.
    <Theory>
    <InlineData("ToshoCalendar2018Plus.exe")>
    <InlineData("ToshoChartNK2252018Plus.exe")>
    Public Sub Start_ShowsTheExpiryMessageAndEnds(exe As String)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(ExeDir, "ToshoTests.exe") & """ """ & Path.Combine(ExeDir, exe) & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = ExeDir}
        Using p = Process.Start(psi)
            p.StandardError.ReadToEndAsync()
            Dim output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Assert.Equal("このソフトは有効期限2020/12/31を過ぎました。" & vbLf, output)
        End Using
    End Sub

End Class
