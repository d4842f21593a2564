Imports System.Diagnostics
Imports System.IO

''' <summary>
''' mono ToshoTests.exe PROGRAM.exe starts the program through its own Main, as a user does, and
''' prints each message box it shows; StartTests reads them. With a menu item's name after it, the
''' probe shows the program's form behind the expiry check and clicks that item twice, answering
''' No, then printing whether the form is still open, then Yes.
''' </summary>
Public Module StartProbe
    <STAThread>
    Public Sub Main(args() As String)
        Dim d As New Dialogs
        AddHandler d.Shown, Sub(text) Console.WriteLine(text)
        Dim program = Reflection.Assembly.LoadFrom(args(0)).EntryPoint
        If args.Length = 1 Then
            program.Invoke(Nothing, Nothing)
            Return
        End If
        Dim f = DefaultForm(program.DeclaringType)
        DetachLoad(f)
        AddHandler f.Shown,
            Sub()
                Dim item As ToolStripMenuItem = GetM(f, args(1))
                d.Reply = "No"
                item.PerformClick()
                Console.WriteLine(If(f.Visible, "open", "closed"))
                d.Reply = "Yes"
                item.PerformClick()
                f.Close()
            End Sub
        ' Only the program's own exit gives 0.
        Environment.ExitCode = 1
        Application.Run(f)
    End Sub
End Module

Public Class StartTests

    ''' <summary>Runs the probe on exe with args, and gives what it printed and its exit code.</summary>
    Private Shared Function Probe(exe As String, ParamArray args() As String) As Tuple(Of String, Integer)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(ExeDir, "ToshoTests.exe") & """ """ & Path.Combine(ExeDir, exe) & """ " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = ExeDir}
        Using p = Process.Start(psi)
            p.StandardError.ReadToEndAsync()
            Dim output = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Return Tuple.Create(output, p.ExitCode)
        End Using
    End Function

    ' The expiry check stays in force: a normal start shows the message and ends before anything else.
    <Theory>
    <InlineData("ToshoCalendar2018Plus.exe")>
    <InlineData("ToshoChartNK2252018Plus.exe")>
    Public Sub Start_ShowsTheExpiryMessageAndEnds(exe As String)
        Assert.Equal("このソフトは有効期限2020/12/31を過ぎました。" & vbLf, Probe(exe).Item1)
    End Sub

    ' 終了 asks first: No leaves the form open, Yes ends the process with exit code 0.
    <Theory>
    <InlineData("ToshoCalendar2018Plus.exe", "Menu_close")>
    <InlineData("ToshoChartNK2252018Plus.exe", "Menu_FileClose")>
    Public Sub Close_EndsTheProgramOnlyWhenAnsweredYes(exe As String, item As String)
        Dim result = Probe(exe, item)
        Assert.Equal("終了しますか？" & vbLf & "open" & vbLf & "終了しますか？" & vbLf, result.Item1)
        Assert.Equal(0, result.Item2)
    End Sub

End Class
