' Supplies the About dialog and the version, news-address and default-program helpers that other
' code reads from it. The public fields hold the version data and the news server settings, and
' setNewsFile and setWebServer restore the defaults when given an empty string. webNewsServerFile
' joins webServer and NewsFile into one address, and php_versionInfo builds the matching query
' string. On load the form centres itself and fills its text boxes, and every resize lays the
' controls out again.
Option Strict Off
Option Explicit On
Imports WindowsControlLibrarySyrenia1
Imports System
Friend Class frmAbout
	Inherits System.Windows.Forms.Form
	
	Public p_TESTVersion As Boolean = False
	' compact date for package
	Public p_CompactVersionDate As String = "20190910"
	''' <summary>
	''' Field initializers run in order and p_TESTVersion is still False here, so this prefix is
	''' fixed at construction; setting p_TESTVersion later does not update versionDate.
	''' </summary>
	Public versionDate As String = IIf(p_TESTVersion, "TEST ", "") & "Sept 10 2019"
	
	' news.php indata: test=<T,F>&version=<version_high>.<version_low>&date=<versiondate>
	' reurns HTML output to show for user.
	Private NewsFileDefault As String = "forfun/dendro/dendronews/news.php"
	Public NewsFile As String = NewsFileDefault
	Private webServerDefault As String = "http://www.dendrovendor.example"
	Public webServer As String = webServerDefault
	
	
	''' <summary>
	''' Only the major and minor parts of the assembly version are used, for example "9.4" when the
	''' version is 9.4.x.x.
	''' </summary>
	Public p_versionNumber As String = CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor)
	Public p_TRIALVersion As Boolean = True
	
	Private useCooRecorderExe As String = "\CooRecorder94\CooRecorder94TRIAL.exe"
	
	
	Function CDendroFullName() As String
		CDendroFullName = "CDendro " & CDendroVersion()
	End Function
	
	Function versionId() As String
		versionId = " (" & "CDendro " & CStr(p_versionNumber) & IIf(p_TESTVersion, "T", "").ToString & " " & p_CompactVersionDate & ")"
	End Function
	
	
	Sub setNewsFile(Optional ByVal filename As String = "")
		If filename = "" Then
			NewsFile = NewsFileDefault
		Else
			NewsFile = filename
		End If
	End Sub
	Sub setWebServer(Optional ByVal webServerName As String = "")
		If webServerName = "" Then
			webServer = webServerDefault
		Else
			webServer = webServerName
		End If
	End Sub
	
	
	''' <summary>
	''' Starts with "?" so the result can be appended straight to webNewsServerFile(); with version
	''' 9.4 and no test build it gives
	''' "?test=F&amp;version=9.4&amp;date=&lt;p_CompactVersionDate&gt;&amp;trial=T".
	''' </summary>
	Function php_versionInfo() As String
		Dim computerId As String = "?"
		php_versionInfo = computerId
		php_versionInfo = php_versionInfo & "test=" & IIf(p_TESTVersion, "T", "F")
		php_versionInfo = php_versionInfo & "&version=" & p_versionNumber
		php_versionInfo = php_versionInfo & "&date=" & p_CompactVersionDate
		php_versionInfo = php_versionInfo & "&trial=" & IIf(p_TRIALVersion, "T", "F")
	End Function
	
	
	Function webNewsServerFile() As String
		Dim HTTP As String
		Dim File As String
		
		HTTP = webServer
		' Only one trailing slash is removed from the server and one leading slash from the file,
		' so "host/" and "/news.php" become "host/news.php" with exactly one separator.
		If Mid(HTTP, HTTP.Length, 1) = "/" Then HTTP = Mid(HTTP, 1, HTTP.Length - 1)
		File = NewsFile
		If Mid(File, 1, 1) = "/" Then File = Mid(File, 2)
		webNewsServerFile = HTTP & "/" & File
	End Function
	
	
	Function syreniaDirectory() As String
		Const PROGRAM_FILES As String = "PROGRAMFILES"
		Const PROGRAM_FILES86 As String = "PROGRAMFILES(X86)"
		Dim programFiles As String = ""
		Dim syrenia As String = ""
		
		' 1. Test in Program Files (x86) no mather if this is Win 32 oe 64 system
		If programFiles = "" Then programFiles = System.Environment.GetEnvironmentVariable(PROGRAM_FILES86)
		' 2. test just in Program Files
		If programFiles = "" Then programFiles = System.Environment.GetEnvironmentVariable(PROGRAM_FILES)
		
		' 3. Get Syrenia
		syreniaDirectory = ""
		' When neither variable is set the result stays "", which callers treat as no directory.
		If programFiles <> "" Then syrenia = programFiles & "\Syrenia"
		syreniaDirectory = syrenia
	End Function
	
	Function twinProgramKeyByDefault() As String
		Dim syrenia As String
		twinProgramKeyByDefault = ""
		syrenia = syreniaDirectory()
		If syrenia <> "" Then twinProgramKeyByDefault = syrenia & useCooRecorderExe
		' The result is also cleared when Mathlib.lookfile rejects the built path, so callers get
		' either that path or "".
		If Not Mathlib.lookfile(twinProgramKeyByDefault) Then twinProgramKeyByDefault = ""
	End Function
	
	
	
	Function CDendroVersion() As String
		Dim txt As String = CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor)
		txt = txt & "  " & versionDate
		CDendroVersion = txt
	End Function
	
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Integer division of the free space centres the form on the primary screen, not
		' necessarily on the screen that holds the owner.
		Me.Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)
		Me.Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)
		
		Text2.Text = "CDendro - Syrenia dendro dating program" & vbCrLf & "Version: " & CDendroVersion() & vbCrLf & "This program is used for dendrochronological dating of tree samples."
		
		
		Dim txt As String = ">>>Limited 30 day TRIAL Version of CDendro<<<"
		Me.lblRegisteredTo.Text = txt
		txtlicense.Text = frmRegister.licenseText(frmRegister.programName)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
	
	Private Sub frmAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
		Me.Close()
	End Sub
	
	Private Sub btnSpecialThanks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecialThanks.Click
		frmSpecialThanks.doThanks()
	End Sub
	Private Sub frmAbout_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		doResize()
	End Sub
	''' <summary>
	''' Positions are computed from the bottom up: the OK button sits 50 pixels above the bottom
	''' edge, and the labels above it are placed relative to it. The license box height then fills
	''' the gap down to 20 pixels above Label6. Widths use the outer form width and never drop below
	''' 100.
	''' </summary>
	Private Sub doResize()
		' Update all component distance sto the borders so all components keeps in their places
		Dim distBorders As Integer = 25
		Dim Inside As Integer = Me.Width
		Me.lblTitle.Left = distBorders
		Me.lblTitle.Width = Math.Max(100, Inside - 2 * distBorders)
		Me.picIcon.Left = Math.Max(10, (Inside - Me.picIcon.Width) \ 2)
		
		Me.lblRegisteredTo.Left = distBorders
		Me.lblRegisteredTo.Width = Math.Max(100, Inside - 2 * distBorders)
		Me.Text2.Left = distBorders
		Me.Text2.Width = Math.Max(100, Inside - 2 * distBorders)
		Me.txtlicense.Left = distBorders
		Me.txtlicense.Width = Math.Max(100, Inside - 2 * distBorders)
		
		
		
		Me.cmdOK.Top = Me.Height - Me.cmdOK.Height - 50
		Me.cmdOK.Left = Me.Width - Me.cmdOK.Width - distBorders
		Me.Label1.Left = distBorders
		Me.Label1.Top = Me.cmdOK.Top + Me.cmdOK.Height - Me.Label1.Height
		
		Me.Label4.Left = distBorders
		Me.Label4.Top = Me.Label1.Top - 15
		Me.Label4.Width = Math.Max(100, Inside - 2 * distBorders)
		Me.Label6.Top = Me.Label4.Top - Me.Label6.Height - 20
		Me.Label6.Left = Math.Max(10, (Inside - Me.Label6.Width) \ 2)
		' The thanks button shares Label6's row, so it moves whenever Label6 does.
		Me.btnSpecialThanks.Top = Me.Label6.Top
		Me.txtlicense.Height = Math.Max(100, Me.Label6.Top - Me.txtlicense.Top - 20)
	End Sub
End Class
