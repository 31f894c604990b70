' Reads a URL from the first command-line argument, looks up a COM component's install folder in
' the registry, launches a script from that folder with the URL, and then closes. All the work
' runs in the Load handler, and Main only starts the form.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Public Class LinkOpenerForm
	Inherits System.Windows.Forms.Form

	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(New LinkOpenerForm())
	End Sub

	Sub New()
		MyBase.New()
		InitializeComponent
	End Sub 'New

	Public UrlPattern As New Regex("(http|ftp|https):\/\/[\w]+(.[\w]+)([\w\-\.,@?^=%&:/~\+#]*[\w\-\@?^=%&/~\+#])?", RegexOptions.IgnoreCase)
	Private Sub LinkOpenerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim comLineArgs As String() = System.Environment.GetCommandLineArgs()
        If comLineArgs.Length > 1 Then
            ' Index 0 of GetCommandLineArgs is the program path, so index 1 is the first user
            ' argument; an empty Value means nothing matched and nothing runs.
            Dim myLinkPath As String = UrlPattern.Match(comLineArgs(1).ToString).Value
            If myLinkPath <> "" Then
                'search register for codelib
                Dim myCodeLibRegKey As Microsoft.Win32.RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\{446BC8ED-3661-432E-876B-6CF971B4FA72}\InprocServer32", False)
                Dim mylibpath As String = ""
                If Not (myCodeLibRegKey Is Nothing) Then
                    With myCodeLibRegKey
                        If .GetValue("CodeBase", "").ToString.Trim.StartsWith("file:///") = False Then
                            mylibpath = Path.GetDirectoryName(.GetValue("CodeBase", "").ToString.Trim)
                        Else
                            mylibpath = Path.GetDirectoryName(.GetValue("CodeBase", "").ToString.Trim.Substring(8))
                        End If
                    End With
                    myCodeLibRegKey.Close()

                    ' The trailing backslash lets the script name be appended directly.
                    If Not mylibpath.EndsWith("\") Then mylibpath += "\"
                End If

                If mylibpath <> "" Then
                    Dim myprocess As New Process()
                    With myprocess
                        .EnableRaisingEvents = False
                        Try
                            Process.Start(mylibpath + "CodeLibWebLink.vbs", "/url:" + myLinkPath)
                        Catch err As Exception
                            Console.WriteLine(err.Message)
                        End Try
                    End With
                    myprocess.Dispose()
                End If
            End If
        End If
        ' The form closes on every path, so the program exits right after Load.
        Me.Close()
	End Sub

End Class
