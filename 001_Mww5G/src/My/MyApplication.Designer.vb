Option Strict On
Option Explicit On


Namespace My
	
	Partial Friend Class MyApplication
		
		Public Sub CloseSplashScreen()
			If My.Application.SplashScreen IsNot Nothing Then
				Dim closeSplash As New DisposeDelegate(AddressOf My.Application.SplashScreen.Dispose)
				My.Application.SplashScreen.Invoke(closeSplash)
			End If
		End Sub
		
		<Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
		Public Sub New()
			MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
			Me.IsSingleInstance = true
			Me.EnableVisualStyles = true
			Me.SaveMySettingsOnExit = true
			Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
		End Sub
		
		<Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = Global.Mww5G.Start
		End Sub
		
		<Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
		Protected Overrides Sub OnCreateSplashScreen()
			Me.SplashScreen = Global.Mww5G.SplashScreenMwwExpress
		End Sub
		
		Private Delegate Sub DisposeDelegate()
	End Class
End Namespace
