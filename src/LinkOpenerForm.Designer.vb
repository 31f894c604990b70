Partial Class LinkOpenerForm

	'
	'	Required method for Windows Form Designer support -- do not use
	'	the code editor to modify this method's contents.
	'
	Private components as System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(disposing as Boolean)
		If disposing Then
			If Not components Is Nothing then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent

		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form1"
		Me.ClientSize = New System.Drawing.Size(292, 266)
		Me.ShowInTaskbar = False
		Me.ControlBox = False

	End Sub

End Class
