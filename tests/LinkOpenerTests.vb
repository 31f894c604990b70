Imports System.IO
Imports Xunit

' Runs the built program under mono, inside Xvfb, with a registry and a copy of the host stand-in of its own.
Public Class LinkOpenerTests
    ''' <summary>
    ''' Four levels up from the test output folder; the stubs and src paths below are resolved
    ''' against this root.
    ''' </summary>
    Shared ReadOnly Root As String = Path.GetFullPath(AppContext.BaseDirectory & "../../../..")

    ' codeBase "" leaves the host unregistered; DIR stands for the run's own folder.
    Private Shared Function Run(codeBase As String, withScript As Boolean, ParamArray args As String()) As (Code As Integer, Output As String, Links As String)
        ' Each run gets a fresh temporary folder, so the registry, the script copy and links.txt
        ' are never shared between tests.
        Dim dir = Directory.CreateTempSubdirectory().FullName
        If withScript Then File.Copy(Root & "/stubs/codelib/CodeLibWebLink.vbs", dir & "/CodeLibWebLink.vbs")
        If codeBase <> "" Then Start(dir, Root & "/stubs/register-codelib.sh", codeBase.Replace("DIR", dir))
        Dim program = Start(dir, "mono", {Root & "/src/bin/Debug/net48/AddLinkSQL.exe"}.Concat(args).ToArray())
        ' A missing links.txt is returned as "", which the tests read as no address having been
        ' handed on.
        Return (program.ExitCode, program.StandardOutput.ReadToEnd(), If(File.Exists(dir & "/links.txt"), File.ReadAllText(dir & "/links.txt"), ""))
    End Function

    Private Shared Function Start(dir As String, command As String, ParamArray args As String()) As Process
        Dim info As New ProcessStartInfo(command, args) With {.WorkingDirectory = "/", .RedirectStandardOutput = True}
        ' Pointing MONO_REGISTRY_PATH into the run folder gives the registration script and the
        ' program the same private registry.
        info.Environment("MONO_REGISTRY_PATH") = dir & "/registry"
        Start = Process.Start(info)
        ' Start blocks until the child exits, so registration finishes before the program starts
        ' and ExitCode can be read on return.
        Start.WaitForExit()
    End Function

    <Theory>
    <InlineData("DIR/CodeLib.dll")>
    <InlineData("file://DIR/CodeLib.dll")>
    Public Sub HandsTheFirstAddressToTheHostScript(codeBase As String)
        Dim result = Run(codeBase, True, "see http://example.com/a?b=1 and https://example.org/y")
        ' Only the first of the two addresses is expected, query string intact, followed by a line
        ' feed.
        Assert.Equal((0, "http://example.com/a?b=1" & vbLf), (result.Code, result.Links))
    End Sub

    <Theory>
    <InlineData("DIR/CodeLib.dll")>
    <InlineData("DIR/CodeLib.dll", "no address here")>
    <InlineData("", "see http://example.com/a")>
    Public Sub HandsOnNothingWithoutAddressOrHost(codeBase As String, ParamArray args As String())
        ' The first case passes no arguments at all, and the third has an address but no
        ' registered host.
        Dim result = Run(codeBase, True, args)
        Assert.Equal((0, ""), (result.Code, result.Links))
    End Sub

    <Fact>
    Public Sub ReportsAMissingScriptAndStillExits()
        Dim result = Run("DIR/CodeLib.dll", False, "see http://example.com/a")
        Assert.Equal(0, result.Code)
        ' Without the script the exit code stays 0, so text on standard output is the only sign of
        ' the problem.
        Assert.NotEqual("", result.Output)
    End Sub
End Class
