Imports System.ComponentModel
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports fenmeVex
Imports fenmeVex.CommonDeclarations
Imports briteZo.CommonDeclarations
Imports briteZo.briteZoForms
Imports briteZo.briteZoStructureObjects
Imports briteZo.briteZoGeneral
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Reflection.Assembly
Imports Infragistics.Win.AppStyling

Public Class briteZoApp
	Inherits talvilixApplication
	
	
	
	Public Shared ReadOnly Property IsWindowsXP As Boolean
		Get
			' Any failure while reading the OS version counts as Windows XP. Otherwise only
			' Windows NT 5.1 returns True; the And operators evaluate all three tests.
			Try
				' Check Windows XP: Platform = Win32, major = 5, minor = 1
				If Environment.OSVersion.Platform = PlatformID.Win32NT And Environment.OSVersion.Version.Major = 5 And _
				 Environment.OSVersion.Version.Minor = 1 Then
					Return True
				Else
					Return False
				End If
			Catch ex As Exception
				Return True
			End Try
		End Get
	End Property
	
	
	' Path of the folder holding the current user's settings
	Private _UserFolder As String
	Public Overrides ReadOnly Property UserFolder As String
		Get
			' If necessary, build the user files folder path
			If _UserFolder = "" Then
				' Get Common Application Path
				' e.g. FT_854
				Dim CommonAppPath As String = Path.DirectorySeparatorChar & My.Application.Info.CompanyName & _
				 Path.DirectorySeparatorChar & My.Application.Info.ProductName & _
				 Path.DirectorySeparatorChar & My.Application.Info.Version.ToString
				
				' MyComputer.FileSystem.SpecialDirectories.CurrentUserApplicationData = C:\Documents and Settings\user1\Application Data\CommonAppPath
				' but we need just C:\Documents and Settings\user1\
				_UserFolder = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
				If _UserFolder.EndsWith(CommonAppPath) Then
					_UserFolder = _UserFolder.Substring(0, _UserFolder.Length - CommonAppPath.Length)
				End If
				
				' The result always ends in a separator, so callers append names such as User.xml
				' with no separator. The path is cached on first use, so a later change to
				' ProgramName does not move it.
				_UserFolder = Path.Combine(_UserFolder, "CysaRel", ProgramName) & Path.DirectorySeparatorChar
			End If
			
			' Return the user files folder path
			Return _UserFolder
		End Get
	End Property
	
	
	' Path of the folder holding the current user's settings
	Private _UserFolderByProgramCode As String
	Public ReadOnly Property UserFolderByProgramCode As String
		Get
			' If necessary, build the user files folder path
			If _UserFolderByProgramCode = "" Then
				' Get Common Application Path
				' e.g. FT_854
				Dim CommonAppPath As String = Path.DirectorySeparatorChar & My.Application.Info.CompanyName & _
				 Path.DirectorySeparatorChar & My.Application.Info.ProductName & _
				 Path.DirectorySeparatorChar & My.Application.Info.Version.ToString
				
				' MyComputer.FileSystem.SpecialDirectories.CurrentUserApplicationData = C:\Documents and Settings\user1\Application Data\CommonAppPath
				' but we need just C:\Documents and Settings\user1\
				_UserFolderByProgramCode = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
				' This is the same derivation as UserFolder but keyed by ProgramCode. It is the
				' older location that User.xml is migrated from.
				If _UserFolderByProgramCode.EndsWith(CommonAppPath) Then
					_UserFolderByProgramCode = _UserFolderByProgramCode.Substring(0, _UserFolderByProgramCode.Length - CommonAppPath.Length)
				End If
				
				_UserFolderByProgramCode = Path.Combine(_UserFolderByProgramCode, "CysaRel", ProgramCode) & Path.DirectorySeparatorChar
			End If
			
			' Return the user files folder path
			Return _UserFolderByProgramCode
		End Get
	End Property
	
	
	Public ReadOnly Property ProgramExecutableName As String
		Get
			Return System.IO.Path.GetFileName(Application.ExecutablePath)
		End Get
	End Property
	
	
	Public ReadOnly Property UpdateTemporaryFileFolder As String
		Get
			' Unlike UserFolder, this path has no trailing separator.
			Return String.Concat(UserFolder, "UpdateFiles")
		End Get
	End Property
	
	Private _IsClosingThroughAuthenticationError As Boolean
	''' <summary>
	''' Shadows hides the base class member of the same name. Code that calls through a
	''' talvilixApplication reference reaches the base member, not this one.
	''' </summary>
	Public Shadows Property IsClosingThroughAuthenticationError As Boolean
		Get
			Return _IsClosingThroughAuthenticationError
		End Get
		Set(value As Boolean)
			_IsClosingThroughAuthenticationError = value
		End Set
	End Property
	
	Private _UIStyle As UIStyleOption
	
	Public Property UIStyle As UIStyleOption
		Get
			Return _UIStyle
		End Get
		Set
			_UIStyle = value
		End Set
	End Property
	
	Public Enum UIStyleOption As Byte
		DefaultStyle = 0
		IG2016Style = 1
	End Enum
	
	''' <summary>Constructor</summary>
	Sub New(Optional ByVal Culture As String = "en-GB", Optional uiStyle As UIStyleOption = UIStyleOption.DefaultStyle,
							Optional targetWinAssembly As String = Nothing,
							Optional targetAppName As String = Nothing,
							Optional targetWinAssemblyPath As String = Nothing)
		MyBase.New(ClientApplicationTypes.Win, Culture, targetWinAssembly, targetAppName, targetWinAssemblyPath)
		' Start may replace this style when it finds a style file.
		_UIStyle = uiStyle
	End Sub
	
	''' <summary>Get the path (exe folder) of the current application (on disk)</summary>
	''' <returns>The folder path of the executable file on the client machine</returns>
	''' <remarks>On Mobile this will become a package name or manifest folder, so they MUST
	''' have a separate implementation of this function</remarks>
	Protected Overloads Overrides Function GetProgramFolder() As String
		If _ProgramFolder Is Nothing Then
			' Dir returns only the file name. Its length is what gets cut from the end of the
			' CodeBase URI, which leaves the folder with its trailing slash.
			Dim CurrentExeName As String = Dir(System.Reflection.Assembly.GetCallingAssembly.Location, FileAttribute.Normal)
			Dim uri As String = System.Reflection.Assembly.GetCallingAssembly.CodeBase
			Dim CurrentBinFolder As String = uri.Substring(0, uri.Length - CurrentExeName.Length)
			' Debug/ and Release/ are trimmed before bin/, so a build output folder such as
			' bin/Release/ collapses to the project folder. In any other order bin/ would be left
			' behind.
			CurrentBinFolder = StringExtensions.EndsWithReplace(CurrentBinFolder, "Debug/", "")
			CurrentBinFolder = StringExtensions.EndsWithReplace(CurrentBinFolder, "Release/", "")
			CurrentBinFolder = StringExtensions.EndsWithReplace(CurrentBinFolder, "bin/", "")
			' CodeBase is a URI. Its local path keeps the trailing separator, and callers rely on that
			' when they append names such as Config.xml directly.
			CurrentBinFolder = New Uri(CurrentBinFolder).LocalPath
			_ProgramFolder = CurrentBinFolder
		End If
		Return _ProgramFolder
	End Function
	
	''' <summary>Get the Resource folder path of the current application (on disk)</summary>
	''' <returns>The folder path of the resource folder on the client machine (may be
	''' a subset of the Program folder)</returns>
	''' <remarks>On Mobile this will become a package name or manifest folder, so they MUST
	''' have a separate implementation of this function</remarks>
	Protected Overloads Overrides Function GetResourceFolder() As String
		Return GetProgramFolder()
	End Function
	
	#Region "Configuration/Settings (APPLICATION, USER, ETC.)"
	
	''' <summary>
	''' Gets the initial configuration XML from the Install directory with the default name of
	''' "Config.xml".
	''' </summary>
	''' <param name="errors">Flag indicating whether any errors occurred retrieving the 
	''' initial configuration XML</param>
	''' <returns>The content of the initial configuration XML</returns>
	Protected Overrides Function GetInitialConfigurationXml(ByRef errors As Boolean) As String
		Dim ex As Exception = Nothing
		Dim InitialXmlData As String = ReadFile(talvilixAppVars.ThisApp.ProgramFolder & "Config.xml", errors, ex)
		
		' The empty-content check comes before errors, so a failed read that yields no text is
		' logged as having no XML content, without the exception detail. Both cases return an
		' empty string.
		If String.IsNullOrEmpty(InitialXmlData) Then
			talvilixLogger.talvilixFile.LogError("No XML content found in initial configuration file")
			Return String.Empty
		ElseIf errors Then
			Dim ErrorMessage = "Error retrieving initial configuration XML"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)
			Return String.Empty
		Else
			Return InitialXmlData
		End If
	End Function
	
	''' <summary>
	''' Get the user settings file (XML), on the client machine
	''' </summary>
	''' <param name="Errors">Output flag indicating the presence of errors</param>
	''' <returns>The XML content of the user settings file (otherwise returns an
	''' empty string)</returns>
	Protected Overrides Function GetUserSettingsXml(ByRef Errors As Boolean) As String
		Return GetDecryptedUserSettingsXml(Errors)
	End Function
	#End Region
	
	#Region "GetCustomSplashPath"
	Public Function GetCustomSplashPath() As String
		' This only builds the path; the file may not exist.
		Return Path.Combine(UserFolder, "splash.png")
	End Function
	#End Region
	
	#Region "SaveToUserFolder"
	Public Sub SaveToUserFolder(file As Byte(), fileName As String)
		' If the folder cannot be created, CreateUserFolder logs it and the file is not written,
		' with no error raised to the caller.
		If Not Directory.Exists(UserFolder) Then
			CreateUserFolder()
		End If
		If Directory.Exists(UserFolder) Then
			System.IO.File.WriteAllBytes(Path.Combine(UserFolder, fileName), file)
		End If
	End Sub
	#End Region
	
	Protected Overrides Function CreateUserFolder() As Boolean
		Try
			If Not Directory.Exists(UserFolder) Then
				Directory.CreateDirectory(UserFolder)
			End If
		Catch ex As Exception
			talvilixLogger.talvilixFile.LogError("Error testing for existence of, or creating, user settings file: " & ex.ToString)
			Return False
		End Try
		Return True
	End Function
	
	#Region "Run and Start"
	
	''' <summary>
	''' Runs the TALVILIX Windows application
	''' </summary>
	''' <returns>Flag indicating whether the application was successfully started</returns>
	Public Shared Function Run(Optional targetWinAssembly As String = Nothing, Optional targetAppName As String = Nothing, Optional targetWinAssemblyPath As String = Nothing) As Boolean
		' ThisApp is assigned before Start because Start, and the methods it calls, read the
		' instance back through talvilixAppVars.ThisApp.
		talvilixAppVars.ThisApp = New briteZoApp("en-GB", UIStyleOption.DefaultStyle, targetWinAssembly, targetAppName, targetWinAssemblyPath)
		ErrorMessageBlocks = New List(Of String)
		Return talvilixAppVars.ThisApp.Start()
	End Function
	
	''' <summary>
	''' Start the application
	''' </summary>
	''' <returns>Flag indicating whether the application was successfully started</returns>
	Public Function Start() As Boolean
		If Not GetInitialData() Then
			ShowError("An error occurred while trying to start the application. " & _
			 "Please check the error log file for further details")
			Return False
		Else
			' A style file in the user folder takes precedence over one in the program folder, and
			' loading either switches the UI style to IG2016. Path.Combine and String.Concat give
			' the same path here because both folders end in a backslash.
			If File.Exists(Path.Combine(talvilixAppVars.ThisApp.UserFolder, "ig_style.isl")) Then
				StyleManager.Load(String.Concat(talvilixAppVars.ThisApp.UserFolder, "ig_style.isl"))
				
				_UIStyle = UIStyleOption.IG2016Style
			ElseIf File.Exists(String.Concat(talvilixAppVars.ThisApp.ProgramFolder, "ig_style.isl")) Then
				StyleManager.Load(String.Concat(talvilixAppVars.ThisApp.ProgramFolder, "ig_style.isl"))
				
				_UIStyle = UIStyleOption.IG2016Style
			End If
			
			' The timers start only after a successful login, so no version check or keep-alive
			' call is made for a user who never signs in.
			If Not TestLogin() Then
				Return False
			Else
				' These are Windows Forms timers, so their Tick handlers run on the UI thread, and
				' a slow web service call there holds up the interface. 15 * 60 * 1000 = 900,000
				' ms.
				_VersionCheck = New Timer
				_VersionCheck.Interval = 15 * 60 * 1000  ' NB set every 15 mins to workaround annoying popups - was every 3 hrs before
				AddHandler _VersionCheck.Tick, AddressOf VersionCheck_Tick
				_VersionCheck.Start()
				' KeepAliveInterval is in minutes, and zero or less leaves keep-alive off.
				' Example: 20 gives 1,200,000 ms.
				If KeepAliveInterval > 0 Then
					_KeepAlive = New Timer
					_KeepAlive.Interval = KeepAliveInterval * 60 * 1000
					AddHandler _KeepAlive.Tick, AddressOf KeepAlive_Tick
					_KeepAlive.Start()
				End If
				' MainFormRef is set last. Methods that open child forms read it, so they depend
				' on Start having returned True.
				talvilixAppVars.MainFormRef = GetFormRef("talvilixMain")
				Return True
			End If
		End If
	End Function
	
	#End Region
	
	Friend Shared Function GetClientMachineUserProfile() As String
		Dim UserProfile As String = Nothing
		Try
			' The result is Nothing if the user name cannot be read.
			UserProfile = Environment.UserName
		Catch ex As Exception
		End Try
		Return UserProfile
	End Function
	
	Friend Shared Function GetMachineMacAddress() As String
		Dim MacAddress As String = Nothing
		Try
			' This uses the first adapter that GetAllNetworkInterfaces returns, whatever its kind.
			' ToString gives the hex digits with no separators, e.g. 001122AABBCC. With no
			' adapters, or on any failure, the result is Nothing.
			MacAddress = NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress().ToString()
		Catch ex As Exception
		End Try
		Return MacAddress
	End Function
	
	#Region "Web Service Event Handlers"
	
	''' <summary>
	''' Handles an authentication error returned by the web service, by asking the user to log in again
	''' </summary>
	''' <returns>The next action that the caller should take</returns>
	Public Shared Function OnAuthenticationError() As WebServiceErrorNextAction
		' This stops login dialogs from stacking. While one is open, further authentication errors
		' return Continue instead of opening another. The flag is cleared after either outcome, so
		' the next error can prompt again.
		If talvilixAppVars.ThisApp.IsClosingThroughAuthenticationError Then
			Return WebServiceErrorNextAction.Continue
		End If
		
		talvilixAppVars.ThisApp.IsClosingThroughAuthenticationError = True
		Dim LoginForm As New briteZoForms.talvilixLoginInternal
		LoginForm.ShowDialog()
		Dim LoginResult As DialogResult = LoginForm.DialogResult
		LoginForm.Dispose()
		If LoginResult = DialogResult.OK Then
			talvilixAppVars.ThisApp.IsClosingThroughAuthenticationError = False
			Return WebServiceErrorNextAction.Retry
		Else
			talvilixAppVars.ThisApp.IsClosingThroughAuthenticationError = False
			Return WebServiceErrorNextAction.Continue
		End If
	End Function
	
	Public Shared Sub OnSoapException(ByVal ex As SoapException)
		talvilixLogger.talvilixFile.LogError(CType(ex, Exception))
		' Every SoapException is logged first. A permission failure is recognised only by the
		' exception type name appearing in the message text.
		If ex.Message.Contains("InvalidUserActionException") Then
			ShowError("You do not have permission to perform this action")
		End If
	End Sub
	
	Public Shared Sub OnSoapException(ByVal ex As Object)
		' Callers can pass any object. Anything that is not a SoapException is ignored and not
		' logged.
		If TypeOf ex Is SoapException Then
			OnSoapException(CType(ex, SoapException))
		End If
	End Sub
	
	''' <summary>
	''' Handles the web service being unavailable, by switching to another web service URL if allowed
	''' </summary>
	''' <returns>The next action that the caller should take</returns>
	Public Shared Function OnWebServiceUnavailable() As WebServiceErrorNextAction
		' Every call records the failure and its time before choosing the next action.
		talvilixAppVars.ThisApp.CurrentOnlineWebServiceUrlFailed = True
		talvilixAppVars.ThisApp.LastOnlineWebServiceUrl = Now
		' NoOnlineWebServiceUrlAvailable is consumed here: it is reset and this call alone returns
		' Continue. Otherwise the URL is switched only when that is allowed, and the caller is
		' told to retry.
		If talvilixAppVars.ThisApp.NoOnlineWebServiceUrlAvailable Then
			talvilixAppVars.ThisApp.NoOnlineWebServiceUrlAvailable = False
			Return WebServiceErrorNextAction.Continue
		ElseIf Not talvilixAppVars.ThisApp.AllowOnlineWebServiceUrlChange Then
			Return WebServiceErrorNextAction.Continue
		Else
			talvilixAppVars.ThisApp.SetTalvilixServerWs(True)
			Return WebServiceErrorNextAction.Retry
		End If
	End Function
	
	Private _KeepAlive As Timer
	Private Sub KeepAlive_Tick()
		talvilixWs.KeepAliveAsync()
	End Sub
	
	''' <summary>
	''' Checks for a newer version of the app available
	''' </summary>
	Private _VersionCheck As Timer
	Private Sub VersionCheck_Tick()
		' The timer is stopped while the check and any message run. A Windows Forms timer keeps
		' ticking inside a modal message loop and would otherwise stack further checks. Start then
		' begins the full interval again.
		_VersionCheck.Stop()
		Dim upgradeRequired = False, upgradeMessage As String = ""
		VersionCheck_Logic(upgradeRequired, upgradeMessage)
		If upgradeRequired Then
			talvilixMsg(upgradeMessage)
		End If
		_VersionCheck.Start()
	End Sub
	
	Public Sub VersionCheck_Logic(ByRef upgradeRequired As Boolean, ByRef upgradeMessage As String)
		Dim relevantToCompany As Boolean = False
		' Any failure, including a web service error, is swallowed. upgradeRequired and
		' upgradeMessage keep whatever values they had at that point.
		Try
			Dim clientInstallationGuid As String = ""
			Dim clientVersionNumber As String = GetVersionNumberRevision()
			Dim latestMajorVersion As String = ""
			
			Dim latestProgramUpdate As XmlNode = talvilixWs.GetLatestProgramUpdate(
			 "briteZoAppVersionCheck",
			 clientInstallationGuid,
			 clientVersionNumber, relevantToCompany)
			
			If latestProgramUpdate IsNot Nothing Then
				For Each node As XmlNode In latestProgramUpdate.ChildNodes
					If node.Name = "UpgradeType" Then
						' Any UpgradeType text that contains "require", in any case, sets the
						' flag: "Required" does and "Optional" does not. A later UpgradeType node
						' overwrites an earlier one.
						upgradeRequired = node.InnerText.ToLower.Contains("require")
					ElseIf node.Name = "VersionLatest" Then
						latestMajorVersion = node.InnerText
					End If
				Next
			End If
			
			If upgradeRequired Then
				upgradeMessage = String.Format("An application update is required. " & _
				 Environment.NewLine & _
				 "Please 'exit' the application and re-load to apply " & _
				 "the update to {1}.",
				 clientVersionNumber, latestMajorVersion)
			End If
		Catch ex As Exception
		End Try
	End Sub
	#End Region
	
	#Region "ProcessHelpLink"
	''' <summary>
	''' Process a link event to a help target
	''' </summary>
	''' <param name="Target">The link target</param>
	Public Sub ProcessHelpLink(ByVal Target As String)
		Cursor.Current = Cursors.AppStarting
		' These three targets are handled before any URL is built, and any other unrecognised
		' target opens OnlineHelpUrl itself. Process.Start opens URLs in the default browser, and
		' failures are ignored. The AppStarting cursor is not reset here.
		If Target = "talvilix_Help_Support" Then
			talvilixAppVars.ThisApp.OpenSupportWebPage()
			Return
		ElseIf Target = "talvilix_Help_CurrPage" Then
			talvilixAppVars.ThisApp.LoadHelpForCurrentPage()
			Return
		ElseIf Target = "talvilix_Help_Faq" Then
			talvilixAppVars.ThisApp.LoadHelpPage("Frequently_Asked_Questions", True)
			Return
		End If
		Dim HelpUrl As String = talvilixAppVars.ThisApp.OnlineHelpUrl
		Try
			Select Case Target
				Case "talvilix_Help_Contents"
					HelpUrl = HelpUrl & "index.html"
				Case "talvilix_Help_Index"
					HelpUrl = HelpUrl & "index_kw.html"
				Case "talvilix_Help_Search"
					HelpUrl = HelpUrl & "index_ft.html"
			End Select
			Process.Start(HelpUrl)
		Catch ex As Exception
		End Try
	End Sub
	
	''' <summary>
	''' Load online help based on the current form
	''' </summary>
	Public Sub LoadHelpForCurrentPage()
		' This requires an active MDI child that is a talvilixChildForm; its HelpTopicId chooses
		' the page.
		Dim HelpTopicId As String = CType(talvilixAppVars.MainFormRef.ActiveMdiChild, briteZoForms.talvilixChildForm).ChildFormInst.HelpTopicId
		If HelpTopicId = "" Then
			talvilixMsg("{Msg_NoHelp}")
			Return
		End If
		LoadHelpPage(HelpTopicId)
	End Sub
	
	''' <summary>
	''' Load online help based on a specific help topic ID
	''' </summary>
	''' <param name="TopicId">The topic ID of the page that needs to be loaded</param>
	''' <param name="OpenInChildForm">Flag indicating whether to show the help page in a child form
	''' (otherwise it is opened in the browser)</param>
	Public Sub LoadHelpPage(TopicId As String, Optional OpenInChildForm As Boolean = True)
		If OpenInChildForm Then
			Dim HelpForm As talvilixHelpForm = Nothing
			' A single help form is reused. If one is open it is activated, given the new topic
			' and rebuilt in place; only a new form goes through OpenForm.
			Dim IsOpen As Boolean = TestIfFormOpen("talvilix_HelpForm", "", HelpForm, True)
			If Not IsOpen Then
				Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_HelpForm")
				If ChildFormBase Is Nothing Then
					Return
				End If
				
				HelpForm = New talvilixHelpForm
				HelpForm.ChildFormInst = ChildFormBase
			End If
			HelpForm.HelpTopicId = TopicId
			HelpForm.Build()
			
			If Not IsOpen Then
				OpenForm(HelpForm, False, False, True, CType(talvilixAppVars.MainFormRef, Form))
			End If
			
		Else
			Try
				' TopicId "Frequently_Asked_Questions" opens OnlineHelpUrl &
				' "index.html?Frequently_Asked_Questions.htm", so OnlineHelpUrl is expected to end
				' with a separator.
				Process.Start(OnlineHelpUrl & "index.html?" & TopicId & ".htm")
			Catch ex As Exception
			End Try
		End If
	End Sub
	#End Region
	
	#Region "OpenDevLoungeWebPage"
	Public Sub OpenSupportWebPage()
		If talvilixAppVars.ThisApp.SupportUrl = "" Then Return
		Try
			Process.Start(talvilixAppVars.ThisApp.SupportUrl)
		Catch ex As Exception
		End Try
	End Sub
	#End Region
	
	#Region "OpenTalvilixHelpDeskWebPage"
	Public Sub OpenHelpDesk()
		If talvilixAppVars.ThisApp.HelpDeskURL = "" Then Return
		Try
			Process.Start(talvilixAppVars.ThisApp.HelpDeskURL)
		Catch ex As Exception
		End Try
	End Sub
	#End Region
	
	#Region "OpenForm"
	''' <summary>
	''' Open a specific windows form by name
	''' </summary>
	''' <param name="FormName">The form name as defined in the XML configuration file</param>
	''' <param name="ShowDialog">Flag indicating whether to show as a dialog box</param>
	''' <param name="ShowInTaskBar">The Windows standard show in task bar flag</param>
	''' <param name="IsMaximised">The Windows standard maximised flag</param>
	''' <param name="MdiParent">The MDI parent form for a child window</param>
	''' <param name="FormRef">Reference to the form that is opened on output</param>
	''' <param name="UsingClientInst">Flag indicating whether the regular form instance
	''' was overridden by a client instance</param>
	''' <param name="Parameter">An optional parameter to pass to the form</param>
	''' <param name="NewHorizontalGroup">Boolean flag indicating whether (if the new form is
	''' an MDI child of specified parent MDI parent) the form should be positioned horizontally
	''' to the previously active child in a new tab group (only relevant to MDI children of
	''' the main form itself)</param>
	''' <param name="ExtraData">Any additional parameter data to be passed to forms that
	''' relate to a ChildForm definition (i.e. GridForm, CustomForm, etc.)</param>
	''' <returns>Boolean flag indicating whether the form was successfully instantiated
	''' </returns>
	Public Function OpenForm(ByVal FormName As String, ByVal ShowDialog As Boolean, ByVal ShowInTaskBar As Boolean,
															ByVal IsMaximised As Boolean,
															Optional ByVal MdiParent As Form = Nothing,
															Optional ByRef FormRef As Form = Nothing,
															Optional ByRef UsingClientInst As Boolean = False,
															Optional ByVal Parameter As String = "",
															Optional ByVal NewHorizontalGroup As Boolean = False,
															Optional ByVal ExtraData As String = "", Optional CustomDll As String = "") As Boolean
		' With no custom DLL the entry assembly is tried first, so a client application can supply
		' its own form under the same name; UsingClientInst reports that case. Otherwise the
		' lookup falls back to this assembly.
		If CustomDll = "" Then
			If (OpenForm(talvilixGeneral.GetEntryAssembly, FormName, ShowDialog, ShowInTaskBar,
									 IsMaximised, MdiParent, FormRef, Parameter, NewHorizontalGroup, ExtraData) = True) Then
				UsingClientInst = True
				Return True
			Else
				Return OpenForm(Assembly.GetCallingAssembly, FormName, ShowDialog, ShowInTaskBar, IsMaximised, MdiParent,
						 FormRef, Parameter,
						 NewHorizontalGroup, ExtraData)
			End If
		Else
			' Custom DLL forms receive ExtraData followed by the company code and the log code,
			' separated by pipes. "abc" becomes "abc|CO1|USER1", and an empty ExtraData gives
			' "|CO1|USER1".
			ExtraData = ExtraData & "|" & CurrentUser.CompanyCode & "|" & CurrentUser.LogCode
			' The DLL is looked for in the program folder first, then in its bin subfolder.
			' _ProgramFolder is read directly; while it is still Nothing, the path is just the DLL
			' name, resolved against the current directory.
			If (File.Exists(_ProgramFolder & CustomDll)) Then
				Return OpenForm(Assembly.LoadFrom(_ProgramFolder & CustomDll), FormName, ShowDialog, ShowInTaskBar,
								 IsMaximised, MdiParent, FormRef, Parameter,
												 NewHorizontalGroup, ExtraData)
			Else
				Return OpenForm(Assembly.LoadFrom(_ProgramFolder & "bin\" & CustomDll), FormName, ShowDialog, ShowInTaskBar,
							 IsMaximised, MdiParent, FormRef, Parameter,
							 NewHorizontalGroup, ExtraData)
			End If
		End If
	End Function
	
	''' <summary>
	''' Open a specific windows form by name (used by overloaded calls)
	''' </summary>
	''' <param name="CallingAssembly">The current calling assembly (i.e. GetCallingAssembly
	''' or GetEntryAssembly)</param>
	''' <param name="FormName">The form name as defined in the XML configuration file</param>
	''' <param name="ShowDialog">Flag indicating whether to show as a dialog box</param>
	''' <param name="ShowInTaskBar">The Windows standard show in task bar flag</param>
	''' <param name="IsMaximised">The Windows standard maximised flag</param>
	''' <param name="MdiParent">The MDI parent form for a child window</param>
	''' <param name="FormRef">Reference to the form that is opened on output</param>
	''' <param name="Parameter">An optional parameter to pass to the form</param>
	''' <param name="NewHorizontalGroup">Boolean flag indicating whether (if the new form is
	''' an MDI child of specified parent MDI parent) the form should be positioned horizontally
	''' to the previously active child in a new tab group (only relevant to MDI children of
	''' the main form itself)</param>
	''' <param name="ExtraData">Any additional parameter data to be passed to forms that
	''' relate to a ChildForm definition (i.e. GridForm, CustomForm, etc.)</param>
	''' <returns>Boolean flag indicating whether the form was successfully instantiated
	''' </returns>
	Private Function OpenForm(ByVal CallingAssembly As Assembly, ByVal FormName As String,
																		ByVal ShowDialog As Boolean, ByVal ShowInTaskBar As Boolean,
																		ByVal IsMaximised As Boolean,
																		Optional ByVal MdiParent As Form = Nothing,
																		Optional ByRef FormRef As Form = Nothing,
																		Optional ByVal Parameter As String = "",
																		Optional ByVal NewHorizontalGroup As Boolean = False,
																		Optional ByVal ExtraData As String = "") As Boolean
		If FormRef Is Nothing Then
			FormRef = New Form
		End If
		
		With CallingAssembly
			Try
				' Type names are tried in this order: <assembly>.WinForms, AppDesktop.WinForms,
				' <assembly>.briteZoForms, AppDesktop.briteZoForms. CreateInstance returns Nothing
				' for an unknown type, which moves the lookup on to the next name. Any form passed
				' in through FormRef is replaced by the result.
				FormRef = .CreateInstance(.GetName.Name & ".WinForms." & FormName)
				If IsNothing(FormRef) Then
					FormRef = .CreateInstance("AppDesktop.WinForms." & FormName)
				End If
				If FormRef Is Nothing Then
					FormRef = .CreateInstance(.GetName.Name & ".briteZoForms." & FormName)
				End If
				If FormRef Is Nothing Then
					FormRef = .CreateInstance("AppDesktop.briteZoForms." & FormName)
				End If
			Catch ex As Exception
				FormRef = Nothing ' a failed lookup (e.g. no entry assembly) must not leave the placeholder form behind
			End Try
		End With
			
		If FormRef Is Nothing Then
			Return False
		Else
			OpenForm(FormRef, ShowDialog, ShowInTaskBar, IsMaximised, MdiParent, Parameter, NewHorizontalGroup, ExtraData)
			Return True
		End If
	End Function
	
	''' <summary>
	''' Open a specific windows form by instance
	''' </summary>
	''' <param name="FormInst">The form instance</param>
	''' <param name="ShowDialog">Flag indicating whether to show as a dialog box</param>
	''' <param name="ShowInTaskBar">The Windows standard show in task bar flag</param>
	''' <param name="IsMaximised">The Windows standard maximised flag</param>
	''' <param name="MdiParent">The MDI parent form for a child window</param>
	''' <param name="Parameter">An optional parameter to pass to the form</param>
	''' <param name="NewHorizontalGroup">Boolean flag indicating whether (if the new form is
	''' an MDI child of specified parent MDI parent) the form should be positioned horizontally
	''' to the previously active child in a new tab group (only relevant to MDI children of
	''' the main form itself)</param>
	''' <param name="ExtraData">Any additional parameter data to be passed to forms that
	''' relate to a ChildForm definition (i.e. GridForm, CustomForm, etc.)</param>
	Public Sub OpenForm(ByRef FormInst As Form, ByVal ShowDialog As Boolean, ByVal ShowInTaskBar As Boolean,
										  ByVal IsMaximised As Boolean, _
										  Optional ByVal MdiParent As Form = Nothing,
										  Optional ByVal Parameter As String = "", Optional NewHorizontalGroup As Boolean = False,
										  Optional ByVal ExtraData As String = "")
		With FormInst
			.ShowInTaskbar = ShowInTaskBar
			If IsMaximised = True Then .WindowState = FormWindowState.Maximized
			If MdiParent IsNot Nothing Then .MdiParent = MdiParent
			' Parameter and ExtraData are passed on only when Parameter is non-empty, so ExtraData
			' alone never reaches the form. A form that is not a child form gets the parameter in
			' Tag.
			If Parameter <> "" Then
				If TypeOf FormInst Is briteZoForms.talvilixChildForm Then
					With CType(FormInst, briteZoForms.talvilixChildForm)
						.Parameter = Parameter
						.ExtraData = ExtraData
					End With
				Else
					.Tag = Parameter
				End If
			End If
			' ShowDialog blocks until the dialog closes, so the tab moves and the preview handling
			' below run only after that.
			If ShowDialog Then
				.ShowDialog()
			Else
				.Show()
			End If
			
			' Position active child into different tab group to previously
			' active child, if requested to (obviously only in the case where
			' the new form is an MDI child of the MdiParent specified in the
			' calling function - also, only relevant to MDI children of the main
			' app window itself)
			' ** AT THE MOMENT THIS CALL PASSES IN THE MAIN FORM REFERENCE, SO
			' CAN'T TEST THAT IT'S USING A NON-NULL MDI PARENT

			If MdiParent IsNot Nothing AndAlso TypeOf MdiParent Is talvilixMain Then
				Dim objMainForm As talvilixMain = CType(MdiParent, talvilixMain)
				' With more than one tab group, the active tab moves to the second group. With a
				' single group, a new group is created after it, split horizontally. Without
				' NewHorizontalGroup the tab is pulled back into the first group.
				If NewHorizontalGroup Then
					With objMainForm.mdiManager
						If .TabGroups.Count > 1 Then
							.ActiveTab.MoveToGroup(.TabGroups.Item(1))
						Else
							.ActiveTab.MoveToNewGroup(.ActiveTab.TabGroup, Infragistics.Win.RelativePosition.After, Orientation.Horizontal)
						End If
					End With
				Else
					With objMainForm.mdiManager
						If .TabGroups.Count > 1 Then
							.ActiveTab.MoveToGroup(.TabGroups.Item(0))
						End If
					End With
				End If
			End If
			
			' "Preview" requires FormInst to be a talvilixDocumentViewer; the cast throws for any
			' other form. The form is closed straight after the print preview action.
			If Parameter = "Preview" Then
				With CType(FormInst, talvilixDocumentViewer)
					.ProcessToolbarClick("PrintPreview", "")
					.Close()
				End With
			End If
		End With
	End Sub
	
	''' <summary>
	''' (Pseudo)-statically get a form's reference from it's assembly and name
	''' </summary>
	''' <param name="FormName">The name of the form to be opened</param>
	''' <returns>The form reference</returns>
    Public Shared Function GetFormRef(ByVal FormName As String) As Form
        Dim TargetAssembly As Assembly = Nothing
        Dim AssemblySuffix As String = ""
        ' The entry assembly's WinForms namespace is tried first, then the calling assembly's
        ' briteZoForms namespace. The result is Nothing if neither has the type. If the type is
        ' found but is not a Form, the CType throws.
        For counter As Byte = 0 To 1
            Select Case counter
                Case 0
                    TargetAssembly = talvilixGeneral.GetEntryAssembly()
                    AssemblySuffix = ".WinForms."
                Case 1
                    TargetAssembly = Assembly.GetCallingAssembly
                    AssemblySuffix = ".briteZoForms."
            End Select
			Dim frm As Form = CType(TargetAssembly.CreateInstance(TargetAssembly.GetName.Name & AssemblySuffix & FormName), Form)
			If frm IsNot Nothing Then
				Return frm
			End If
		Next
		Return Nothing
	End Function
	#End Region

	
	#Region "Open Specific Windows Forms - Main"
	
	''' <summary>
	''' Load a custom ChildForm
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be loaded</param>
	''' <param name="Parameter">An optional parameter to pass to the ChildForm</param>
	''' <returns>Flag indicating whether the form was loaded</returns>
	Public Function LoadChildForm(ByVal ChildFormId As String, Optional ByVal Parameter As String = "",
												Optional ByVal ExtraData As String = "",
												Optional CustomDll As String = "",
												Optional ByVal KeyFieldData As String = "",
												Optional ByVal ExtraObjectData As Object = Nothing,
												Optional ByVal OwnerGrid As talvilixUserControls.talvilixDataGrid = Nothing) As Boolean
		Return DoLoadChildForm(ChildFormId, Parameter, ExtraData, KeyFieldData, Nothing, "", OwnerGrid, CustomDll, False, ExtraObjectData)
	End Function
	
	''' <summary>
	''' Load a custom ChildForm within a specific tab group
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be loaded</param>
	''' <param name="Parameter">An optional parameter to pass to the ChildForm</param>
	''' <param name="KeyFieldData">The Key Field data - used for retrieving from 
	''' Source</param>
	''' <param name="KeyFieldData">The key field value to be used if the GridForm
	''' context is used when loading a related DataView child form (optional)</param>
	''' <param name="DataFormStaticValues">The value of the specific DataGridForm
	''' source filter when loading Detail View</param>
	''' <param name="DataViewFilterID">Accessor parameter for the specific DataGridForm
	''' source filter that is to be modified (only used when loading Detail View)</param>
	''' <param name="DataViewOwnerGrid">Reference to the owner grid during 'alter by grid'
	''' processing (only sent if processing on Detail View and associated with a grid)</param>
	''' <param name="CustomDll">The name, excluding path, of the target .NET custom dll
	''' if the child form is attached to a custom dll target (otherwise blank or omitted)</param>
	''' <param name="Clone">Flag indicating whether the form is being opened in clone 
	''' mode</param>
	''' <returns>Flag indicating whether the form was loaded</returns>
	Private Function DoLoadChildForm(ByVal ChildFormId As String,
																					 Optional ByVal Parameter As String = "",
																					 Optional ByVal ExtraData As String = "",
																					 Optional ByVal KeyFieldData As String = "",
																					 Optional ByVal DataFormStaticValues As Hashtable = Nothing,
																					 Optional ByVal DataViewFilterID As String = "",
																					 Optional ByRef DataViewOwnerGrid As talvilixUserControls.talvilixDataGrid = Nothing,
																					 Optional CustomDll As String = "",
																					Optional ByVal Clone As Boolean = False,
																					Optional ByVal ExtraObjectData As Object = Nothing) As Boolean
		' An open form with the same ID and parameter is activated and counts as loaded. It is not
		' rebuilt with the new ExtraData or key data.
		If TestIfFormOpen(ChildFormId, Parameter) Then
			Return True
		End If
		
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms(ChildFormId)
		If ChildFormBase Is Nothing Then
			ShowAppStructureMissingObjectError("ChildForm", ChildFormId)
			Return False
		End If

		'check if the Base Form need to be changed by the client app
		Dim E As Boolean = False
		' The client override can change ChildFormBase or cancel the open by setting E.
		talvilixAppVars.ThisApp.Override.BeforeChildFormOpen(ChildFormBase, E)
		If E Then Return False
		
		' Content types other than GridForm, Detail and CustomForm match no case, and the function
		' returns False.
		Select Case ChildFormBase.ContentType
			Case fenmeVex.talvilixChildForm.FormContentTypes.GridForm
				Dim DataViewBase As fenmeVex.talvilixDataView
				If talvilixAppVars.ThisApp.DataViews Is Nothing OrElse talvilixAppVars.ThisApp.DataViews.ItemCopy(ChildFormBase.ContentId) Is Nothing Then
					ShowAppStructureMissingObjectError("DataView", ChildFormBase.ContentId)
					Return False
				End If
				DataViewBase = talvilixAppVars.ThisApp.DataViews.ItemCopy(ChildFormBase.ContentId)
				If DataViewBase Is Nothing Then
					Return False
				End If
				
				'Apply filter based on Key Field Data, if required
				If DataViewFilterID <> "" Then
					DataViewBase.SetFilter(DataViewFilterID, KeyFieldData)
					If DataViewBase.DataFormStaticValues Is Nothing Then
						DataViewBase.DataFormStaticValues = New Hashtable
					End If
					' An existing entry for the filter ID keeps its value, while SetFilter above
					' still applies the new key.
					If Not DataViewBase.DataFormStaticValues.Contains(DataViewFilterID) Then
						DataViewBase.DataFormStaticValues.Add(DataViewFilterID, KeyFieldData)
					End If
				End If
				
				Dim ChildFormInst As New talvilixGridForm
				With ChildFormInst
					.ChildFormInst = ChildFormBase
					.Parameter = Parameter
					.ExtraData = ExtraData
					.ExtraObjectData = ExtraObjectData
					.DataViewInst = DataViewBase
					.Build()
				End With
				OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef, Parameter)
				Return True
				
			Case fenmeVex.talvilixChildForm.FormContentTypes.Detail
				Dim DetailViewBase As fenmeVex.talvilixDetailView = talvilixAppVars.ThisApp.DetailViews.Item(ChildFormBase.ContentId)
				If DetailViewBase Is Nothing Then Return False
				
				Dim DetailViewInst As New briteZo.briteZoForms.talvilixDetailViewForm
				With DetailViewInst
					.ChildFormInst = ChildFormBase
					.Parameter = Parameter
					.ExtraData = ExtraData
					.ExtraObjectData = ExtraObjectData
					.DetailViewInst = DetailViewBase
					.KeyFieldData = KeyFieldData
					.DataFormStaticValues = DataFormStaticValues
					.OwnerGrid = DataViewOwnerGrid
					.IsClone = Clone
					.Build()
					If Clone Then .KeyFieldData = "" ' Clear key field, it was only sent to get the data to create the clone from
				End With
				OpenForm(DetailViewInst, False, False, True, talvilixAppVars.MainFormRef)
				Return True
			Case fenmeVex.talvilixChildForm.FormContentTypes.CustomForm
				Dim NewFormInst As talvilixCustomForm = Nothing
				If Not OpenForm(ChildFormBase.ContentId, False, False, True, talvilixAppVars.MainFormRef, NewFormInst, False,
												Parameter, False, ExtraData, CustomDll) Then
					Return False
				End If
				
				' Success - remainder can be run within a block
				If NewFormInst IsNot Nothing Then
					With NewFormInst
						.ChildFormInst = ChildFormBase
						.Parameter = Parameter
						.ExtraData = If(CustomDll = "", ExtraData, ExtraData & "|" & CurrentUser.CompanyCode & "|" & CurrentUser.LogCode)
						.ExtraObjectData = ExtraObjectData
						.Build()
					End With
				End If
				Return True
		End Select
	End Function
	
	''' <summary>
	''' Load a specific ChildForm within a specific tab group
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be loaded</param>
	''' <param name="FormInst">Reference to the new form instance</param>
	''' <param name="Parameter">An optional parameter to pass to the ChildForm</param>
	''' <param name="ExtraData">Additional parameter data to pass</param>
	''' <param name="CloseIfOpen">Flag indicating whether to close the form if it's
	''' already open, or to activate it</param>
	''' <returns>Flag indicating whether the form was loaded</returns>
	Public Function LoadChildForm(ByVal ChildFormId As String, ByRef FormInst As briteZo.briteZoForms.talvilixChildForm,
																Optional ByVal Parameter As String = "",
																Optional ByVal ExtraData As String = "",
																Optional ByVal CloseIfOpen As Boolean = False) As Boolean
		Dim ThisChildForm As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms(ChildFormId)
		If ThisChildForm Is Nothing Then Return False
		
		' With CloseIfOpen the open form is closed first, so the new FormInst replaces it.
		' Otherwise an open match is activated and FormInst is left unused. FormInst must not be
		' Nothing.
		If Not CloseIfOpen Then
			If TestIfFormOpen(ChildFormId, Parameter) Then Return True
		Else
			TestIfFormOpen(ChildFormId, Parameter, , False, True)
		End If
		
		With FormInst
			.ChildFormInst = ThisChildForm
			.Parameter = Parameter
			.ExtraData = ExtraData
			.Build()
		End With
		OpenForm(FormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function
	
	''' <summary>
	''' Load a specific ChildForm within a specific tab group
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be loaded</param>
	''' <param name="FormInst">Reference to the new form instance</param>
	''' <param name="Parameter">An optional parameter to pass to the ChildForm</param>
	''' <param name="ExtraData">Additional parameter data to pass</param>
	''' <param name="CloseIfOpen">Flag indicating whether to close the form if it's
	''' already open, or to activate it</param>
	''' <returns>Flag indicating whether the form was loaded</returns>
	Public Function LoadPreviewChildForm(ByVal ChildFormId As String, ByRef FormInst As briteZo.briteZoForms.talvilixChildForm,
																Optional ByVal Parameter As String = "",
																Optional ByVal ExtraData As String = "",
																Optional ByVal CloseIfOpen As Boolean = False) As Boolean
		Dim ThisChildForm As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms(ChildFormId)
		If ThisChildForm Is Nothing Then Return False
		
		If Not CloseIfOpen Then
			If TestIfFormOpen(ChildFormId, Parameter) Then Return True
		Else
			TestIfFormOpen(ChildFormId, Parameter, , False, True)
		End If
		
		With FormInst
			.ChildFormInst = ThisChildForm
			.Parameter = Parameter
			.ExtraData = ExtraData
			.Build()
		End With
		' If FormInst is a talvilixChildForm, OpenForm overwrites its Parameter with "Preview" and
		' its ExtraData with an empty string. The form is then closed once the print preview has
		' run, so FormInst must be a talvilixDocumentViewer.
		OpenForm(FormInst, False, False, True, talvilixAppVars.MainFormRef, "Preview")
		Return True
	End Function
	
	''' <summary>
	''' Load a specific child form of DetailView type, with specific qualifications
	''' </summary>
	''' <param name="DetailViewId">The ID of the DetailView definition that 
	''' forms the content of the child form</param>
	''' <param name="KeyFieldData">The Key Field data - used for retrieving from 
	''' Source</param>
	''' <param name="DataFormStaticValues">The list of static ''hard coded'' data 
	''' values for the Detail View, that are fixed during context</param>
	''' <param name="OwnerGrid">The 'Owner Grid', if the DetailView is being 'Altered
	''' by Grid'</param>
	''' <param name="Clone">Flag indicating whether the record is being cloned</param>
	''' <returns>Flag indicating whether the form was successfully loaded</returns>
	Public Function LoadDetailViewForm(ByVal DetailViewId As String,
																		 Optional ByVal KeyFieldData As String = "",
																		 Optional ByVal DataFormStaticValues As Hashtable = Nothing,
																		 Optional ByRef OwnerGrid As talvilixUserControls.talvilixDataGrid = Nothing,
																		 Optional ByVal Clone As Boolean = False) As Boolean
		Cursor.Current = Cursors.AppStarting
		Dim ChildFormId As String = ""
		' The first Detail child form whose ContentId matches is used; other forms that show the
		' same DetailView are never chosen.
		For Each ObjChildForm As fenmeVex.talvilixChildForm In talvilixAppVars.ThisApp.ChildForms.Items
			If ObjChildForm.ContentType = fenmeVex.talvilixChildForm.FormContentTypes.Detail AndAlso ObjChildForm.ContentId = DetailViewId Then
				ChildFormId = ObjChildForm.ID
				Exit For
			End If
		Next
		If ChildFormId <> "" Then
			' The open copy is closed first; otherwise DoLoadChildForm would only reactivate it
			' with the previous record, because both use an empty parameter.
			TestIfFormOpen(ChildFormId, "", , False, True)
			Return DoLoadChildForm(ChildFormId, , , KeyFieldData, DataFormStaticValues, , OwnerGrid, , Clone)
		Else
			ShowAppStructureMissingChildFormContainerError("DetailView", DetailViewId)
			Return False
		End If
	End Function
	
	''' <summary>
	''' Load a child form of DataView type, filtered on the specified key value
	''' </summary>
	''' <param name="DataViewChildFormId">The ID of the ChildForm containing
	''' the DataView definition that forms the content of the child form</param>
	''' <param name="FilterID">The accessor ID for a specific filter on the DataGridForm</param>
	''' <param name="KeyFieldData">The key value to filter the DataView - i.e.
	''' a specific client ID</param>
	''' <returns>Flag indicating whether the form was successfully loaded</returns>
	Public Function LoadFilteredDataViewForm(ByVal DataViewChildFormId As String,
																					 ByVal FilterID As String,
																					 ByVal KeyFieldData As String) As Boolean
		' An open instance is closed for the same reason, so the new filter and key value go to a
		' fresh form.
		TestIfFormOpen(DataViewChildFormId, "", , False, True)
		Return DoLoadChildForm(DataViewChildFormId, "", "", KeyFieldData, Nothing, FilterID)
	End Function
	
	''' <summary>
	''' Load the report parameter screen
	''' </summary>
	''' <param name="ReportId">The ID of the report to be opened, for which the 
	''' parameter screen will be used</param>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	Public Function LoadReportParameterForm(ByVal ReportId As String) As Boolean
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_RepParam")
		If ChildFormBase Is Nothing Then Return False
		
		Dim ReportBase As fenmeVex.talvilixReport = talvilixAppVars.ThisApp.Reports.Item(ReportId)
		Dim ParamDefBase As fenmeVex.talvilixDataForm = DataForms.Item(ReportBase.ParamDefinitionId)
		
		' Any open parameter screen is closed, so only one report's parameters are shown at a
		' time.
		TestIfFormOpen("talvilix_RepParam", "", , False, True)
		
		Dim ChildFormInst As New talvilixReportParams
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.ReportInst = ReportBase
			.ReportParamDataForm = ParamDefBase
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function

	''' <summary>
	''' Load the report viewer screen
	''' </summary>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	Public Function LoadReportViewer(ByVal ReportInst As fenmeVex.talvilixReport, ByVal Parameters As Hashtable) As Boolean
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_RepView")
		If ChildFormBase Is Nothing Then Return False
		' Only one report viewer is open at a time; opening another closes the current one.
		TestIfFormOpen("talvilix_RepView", "", , False, True)
		Dim ChildFormInst As New talvilixReportViewer
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.ReportInst = ReportInst
			.Parameters = Parameters
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function

	''' <summary>
	''' Load the Role and Access Level report
	''' </summary>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	Public Function LoadRolesAndAccessLevelReport() As Boolean
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("RolesAndAccessLevelReport")
		If ChildFormBase Is Nothing Then Return False
		' An open copy of this report is closed and rebuilt.
		TestIfFormOpen("RolesAndAccessLevelReport", "", , False, True)
		Dim ChildFormInst As New WinForms.RolesAndAccessLevelReport
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function

	''' <summary>
	''' Load a configuration screen
	''' </summary>
	''' <param name="ConfigurationId">The ID of the ConfigurationForm
	''' to be loaded</param>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	Public Function LoadConfigurationForm(ByVal ConfigurationId As String) As Boolean
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_ConfigForm")
		If ChildFormBase Is Nothing Then Return False
		Dim ConfigurationFormBase As fenmeVex.talvilixConfigForm = talvilixAppVars.ThisApp.ConfigurationForms(ConfigurationId)
		' The configuration ID is the form parameter, so each configuration gets its own tab and
		' opening it again activates that tab.
		If TestIfFormOpen("talvilix_ConfigForm", ConfigurationId, , True) Then Return True
		Dim ChildFormInst As New briteZo.briteZoForms.talvilixConfigForm
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.ConfigurationFormInst = ConfigurationFormBase
			.ConfigurationDataForm = talvilixAppVars.ThisApp.DataForms.Item(ConfigurationFormBase.DataFormId)
			' Configuration data is keyed by the signed-in user's company number.
			.ConfigurationDataForm.KeyFieldData = talvilixAppVars.ThisApp.CurrentUser.CompanyNumber
			.ConfigurationDataForm.ConfigurationFormType = ConfigurationFormBase.Type
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef, ConfigurationId)
		Return True
	End Function
	
	''' <summary>Load the report view for the specified report: through the report parameter screen if
	''' the report has a parameter definition, otherwise by opening the report view form directly</summary>
	''' <param name="reportId">The ID of the report to be loaded</param>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	Public Function LoadReportView(ByVal reportId As String) As Boolean
		Dim ErrorCase As Boolean = False
		' The report view child form is required even when the parameter screen is what opens.
		If talvilixAppVars.ThisApp.ChildForms("talvilix_RepView") Is Nothing Then Return False
		Dim reportView = GetReportView(reportId, ErrorCase)
		' ErrorCase separates a failed lookup from a definition that does not exist, and each gets
		' its own message.
		If ErrorCase Then
			ShowError("Error retrieving report definition")
			Return False
		ElseIf reportView is Nothing Then
			ShowError("Report definition not found")
			Return False
		End if
		
		Dim reportParam As fenmeVex.talvilixDataForm = Nothing
		If Not String.IsNullOrEmpty(reportView.ParamDefinitionId) Then
			reportParam = DataForms.Item(reportView.ParamDefinitionId)
			If reportParam Is Nothing Then
				ShowError("Parameter definition for report not found")
				Return False
			End If
		End If
		' A report with no parameter definition opens directly, with no parameters.
		If reportParam Is Nothing Then
			Return talvilixAppVars.ThisApp.LoadReportViewForm(reportView, Nothing)
		Else
			Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms.Item("talvilix_RepParam")
			If ChildFormBase Is Nothing Then
				Return False
			Else
				Dim ChildFormInst As New briteZo.briteZoForms.talvilixReportParams
				With ChildFormInst
					.ChildFormInst = ChildFormBase
					.ReportViewInst = reportView
					.ReportParamDataForm = reportParam
					.Build()
				End With
				OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
				Return True
			End If
		End If
	End Function
	
	''' <summary>
	''' Load the report view form, where the report view definition is passed in as parameter
	''' </summary>
	''' <param name="reportView">Report view definition</param>
	''' <param name="parameters">The report parameters</param>
	''' <returns>Flag indicating whether the form was successfully opened</returns>
	''' <remarks>
	''' The <paramref name="parameters"/> parameter was added so the original supplied
	''' parameters can be used when refreshing the original report rather than reusing
	''' the same parameters as the current report if it has been modified via the
	''' report parameters dialog. The reason we need to do this is because some reports
	''' modify the supplied reporting parameter - a good example of this is
	''' those reports that are created via Report Writer. Report Writer adds a filter
	''' for the system type. However since the user is allowed to modify and save the
	''' report under the same name then the system type is transitory - meaning when
	''' we re-run the report from the Modify Report screen we end up appending the
	''' system filter potentially multiple times.
	''' </remarks>
	Public Function LoadReportViewForm(reportView as fenmeVex.talvilixReportView, parameters As Hashtable) As Boolean 
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_RepView")
		If ChildFormBase Is Nothing Then Return False
		' As in LoadReportViewer, any open report view is closed first.
		TestIfFormOpen("talvilix_RepView", "", , False, True)
		Dim ChildFormInst As New briteZo.briteZoForms.talvilixReportViewForm
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.ReportViewInst = reportView
			.Parameters = parameters
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function
	
	''' <summary>
	''' Load the Email Editor ChildForm
	''' </summary>
	''' <returns>Boolean flag indicating whether ChildForm was successfully loaded
	''' </returns>
	Public Function LoadEmailEditor() As Boolean
		Dim ChildFormBase As fenmeVex.talvilixChildForm = talvilixAppVars.ThisApp.ChildForms("talvilix_EmailEditor")
		If ChildFormBase Is Nothing Then Return False
		' An open email editor is activated rather than opening a second one.
		If TestIfFormOpen("talvilix_EmailEditor", "", , True) Then Return True
		Dim ChildFormInst As New talvilixEmailEditor
		With ChildFormInst
			.ChildFormInst = ChildFormBase
			.Build()
		End With
		OpenForm(ChildFormInst, False, False, True, talvilixAppVars.MainFormRef)
		Return True
	End Function
	#End Region
	
	#Region "Refresh Grids and Detail Views"
	
	''' <summary>
	''' Request any open GridForm to be refreshed
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be refreshed</param>
	Public Function RefreshGridForm(ByVal ChildFormId As String)
		' The loop variable's type casts every MDI child, so all of them, frmHome included, must
		' be talvilixChildForm instances; frmHome is skipped only after the cast. Only grid forms
		' are refreshed, and other forms with the ID are ignored.
		For Each ChildForm As briteZoForms.talvilixChildForm In talvilixAppVars.MainFormRef.MdiChildren
			If ChildForm.Name <> "frmHome" Then
				If ChildForm.ChildFormInst.ID = ChildFormId Then
					Dim DataGridForm As talvilixGridForm = TryCast(ChildForm, talvilixGridForm)
					If DataGridForm IsNot Nothing Then DataGridForm.RefreshData(True)
				End If
			End If
		Next

	End Function
	
	#End Region
	
	#Region " Received Remote Message "
	
	''' <summary>
	''' Test whether a specific child form is already open
	''' </summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be tested</param>
	''' <param name="Parameter">The Parameter value of the ChildForm to be tested - to be considered
	''' a match if the form is currently open, the ChildFormInst.ID must equal the sent ChildFormId
	''' and the ChildForm.Parameter must both equal the sent Parameter</param>
	''' <returns>Flag indicating whether the form is open/the test condition was met</returns>
	Public Function TestIfFormOpen(ByVal ChildFormId As String,
																 Optional ByVal Parameter As String = "",
																 Optional ByRef FormRef As briteZoForms.talvilixChildForm = Nothing,
																 Optional ByVal ActivateIfOpen As Boolean = True,
																 Optional ByVal CloseIfOpen As Boolean = False,
																 Optional ByVal StartNewTabGroupIfOpen As Boolean = False) As Boolean
		
		With talvilixAppVars.MainFormRef
			' The same cast applies to every MDI child here. Only the first match is acted on.
			' With CloseIfOpen that form is closed, FormRef is left unset and True is still
			' returned.
			For Each objChildForm As briteZoForms.talvilixChildForm In .MdiChildren
				If objChildForm.Name <> "frmHome" AndAlso
				 objChildForm.ChildFormInst.ID = ChildFormId AndAlso
				 objChildForm.Parameter = Parameter Then
					' Childform id+parameter is already open
					If CloseIfOpen Then
						objChildForm.Close()
					Else
						FormRef = objChildForm
						If ActivateIfOpen Then
							objChildForm.Activate()
						End If
						' The tab move acts on the active tab, which is the matched form only when
						' ActivateIfOpen has also run.
						If StartNewTabGroupIfOpen Then
							With .mdiManager
								If .TabGroups.Count > 1 Then
									.ActiveTab.MoveToGroup(.TabGroups.Item(1))
								Else
									.ActiveTab.MoveToNewGroup(.ActiveTab.TabGroup, Infragistics.Win.RelativePosition.After, Orientation.Horizontal)
								End If
							End With
						End If
					End If
					Return True
				End If
			Next
		End With
		Return False
	End Function
	#End Region
	
	#Region "Call Custom Dll Function"
	
	Public Function CallCustomDllFunction(ByVal CustomDll As String, ByVal FunctionName As String, Optional ByVal Parameter As String = "", Optional ByVal ExtraData As String = "") As Boolean
		Dim CustomDllAsm As Assembly
		If (File.Exists(_ProgramFolder & CustomDll)) Then
			CustomDllAsm = System.Reflection.Assembly.LoadFrom(_ProgramFolder & CustomDll)
		Else
			CustomDllAsm = System.Reflection.Assembly.LoadFrom(_ProgramFolder & "bin\" & CustomDll)
		End If
		
		' The namespace is the file name minus ".dll": Acme.Custom.dll gives the type
		' Acme.Custom.talvilixFunctions. Replace is case-sensitive, so the name must end in
		' lowercase ".dll".
		Dim CustomDllNameSpace As String = Replace(CustomDll, ".dll", "")
		
		' The method is found by name alone. It must take one String parameter and return a value
		' that CBool accepts. A missing type or method gives a NullReferenceException here or at
		' Invoke.
		Dim CustomDllFunction As MethodInfo = CustomDllAsm.GetType(CustomDllNameSpace & ".talvilixFunctions").GetMethod(FunctionName)
		
		' No constructor arguments are passed, so the class needs a public parameterless
		' constructor.
		Dim CustomDllInst As Object = CustomDllAsm.CreateInstance(CustomDllNameSpace & ".talvilixFunctions", False, BindingFlags.ExactBinding, Nothing, Nothing, Nothing, Nothing)
		
		CallCustomDllFunction = CBool(CustomDllFunction.Invoke(CustomDllInst, {Parameter}))
	End Function
	
	#End Region
	
	#Region "Toolbar Area"
	
	''' <summary>This subroutine simply calls the SetToolbarVisibility function in the main app window.</summary>
	''' <param name="ToolbarId">The ID of the toolbar</param>
	''' <param name="Visible">Boolean flag indicating whether the toolbar is visible</param>
	Public Sub SetToolbarVisibility(ByVal ToolbarId As String, ByVal Visible As Boolean)
		talvilixAppVars.MainFormRef.SetToolbarVisibility(ToolbarId, Visible)
	End Sub
	
	''' <summary>This subroutine simply calls the HideAllToolbars function in the main app window.</summary>
	Public Sub HideAllToolbars()
		talvilixAppVars.MainFormRef.HideAllToolbars()
	End Sub
	
	''' <summary>This subroutine simply calls the SetToolbarItemVisibility function in the main app window.</summary>
	''' <param name="ToolbarId">The toolbar identifier</param>
	''' <param name="ToolId">The tool identifier</param>
	''' <param name="Visible">The new visibility flag</param>
	Public Sub SetToolbarItemVisibility(ByVal ToolbarId As String, ByVal ToolId As String, ByVal Visible As Boolean)
		talvilixAppVars.MainFormRef.SetToolbarItemVisibility(ToolbarId, ToolId, Visible)
	End Sub
	
	''' <summary>This subroutine simply calls the SetToolbarItemText function in the main app window.</summary>
	''' <param name="ToolbarId">The toolbar identifier</param>
	''' <param name="ToolId">The tool identifier</param>
	''' <param name="NewText">The new text to be displayed for the tool</param>
	Public Sub SetToolbarItemText(ByVal ToolbarId As String, ByVal ToolId As String, ByVal NewText As String)
		talvilixAppVars.MainFormRef.SetToolbarItemText(ToolbarId, ToolId, NewText)
	End Sub
	
	''' <summary>This subroutine simply calls the SetToolbarItemTooltip function in the main app window.</summary>
	''' <param name="ToolbarId">The toolbar identifier</param>
	''' <param name="ToolId">The tool identifier</param>
	''' <param name="NewTooltip">The new tooltip for the tool</param>
	Public Sub SetToolbarItemTooltip(ByVal ToolbarId As String, ByVal ToolId As String, ByVal NewTooltip As String)
		talvilixAppVars.MainFormRef.SetToolbarItemTooltip(ToolbarId, ToolId, NewTooltip)
	End Sub
	
	''' <summary>This subroutine simply calls the SetToolbarItemImage function in the main app window.</summary>
	''' <param name="ToolbarId">The toolbar identifier</param>
	''' <param name="ToolId">The tool identifier</param>
	''' <param name="NewImage">The new image name (not URL or file path) for the tool</param>
	Public Sub SetToolbarItemImage(ByVal ToolbarId As String, ByVal ToolId As String, ByVal NewImage As String)
		talvilixAppVars.MainFormRef.SetToolbarItemImage(ToolbarId, ToolId, NewImage)
	End Sub
	
	''' <summary>This subroutine simply calls the SetToolbarItemEnabled function in the main app window.</summary>
	''' <param name="ToolbarId">The toolbar identifier</param>
	''' <param name="ToolId">The tool identifier</param>
	''' <param name="IsEnabled">The new enabled/disabled flag</param>
	Public Sub SetToolbarItemEnabled(ByVal ToolbarId As String, ByVal ToolId As String, ByVal IsEnabled As Boolean)
		talvilixAppVars.MainFormRef.SetToolbarItemEnabled(ToolbarId, ToolId, IsEnabled)
	End Sub
	
	#End Region
	
	#Region "TestLogin"

	''' <summary>
	''' Test the login by showing the login form
	''' </summary>
	''' <returns>Boolean flag indicating whether the user was successfully logged in</returns>
	Private Function TestLogin() As Boolean
		Dim LoginForm As New talvilixLogin
		
		' And is not short-circuited, so both sides are evaluated. For the auto-login user the
		' form is shown modelessly and Show returns at once, so UserLoggedIn is read as soon as
		' the form first appears, and the form is then disposed.
		If talvilixAppVars.ThisApp.AutoLoginEnabled And talvilixAppVars.ThisApp.UserCode = talvilixAppVars.ThisApp.AutoLoginUser Then
			LoginForm.Show()
		Else
			LoginForm.ShowDialog()
		End If
		Dim UserLoggedIn As Boolean = LoginForm.UserLoggedIn
		LoginForm.Dispose()
		LoginForm = Nothing

		Return UserLoggedIn
	End Function

	#End Region
	
	#Region "Images"
	
	''' <summary>
	''' Get an image required by the application
	''' </summary>
	''' <param name="ImageName">The name of the image to be retrieved</param>
	''' <returns>The image, if it exists</returns>
	Public Function GetImage(ByVal ImageName As String) As Image
		If ImageName = "" Then
			Return Nothing
		End If

		Dim ResourceName As String = ""
		Dim FileType As String = ""
		' The extension is mapped to a resource name with an underscore: "logo.png" becomes
		' "logo_png". A name with none of these extensions leaves ResourceName empty and FileType
		' set to "bmp".
		For SourceCount As Byte = 0 To 5
			Select Case SourceCount
				Case 0 : FileType = "png"
				Case 1 : FileType = "ico"
				Case 2 : FileType = "gif"
				Case 3 : FileType = "jpg"
				Case 4 : FileType = "jpeg"
				Case 5 : FileType = "bmp"
			End Select
			If ImageName.EndsWith("." & FileType) Then
				ResourceName = ImageName.Substring(0, ImageName.Length - ("." & FileType).Length) & "_" & FileType
				Exit For
			End If
		Next

		' Now get the object
		Dim Img As Object = [Override].GetImage(ResourceName, ImageName)
		If Img Is Nothing Then
			Try
				If System.IO.File.Exists(System.IO.Path.Combine(UserFolder, ImageName)) Then
					Img = Image.FromFile(System.IO.Path.Combine(UserFolder, ImageName))
				Else
					Img = My.Resources.talvilixImages.ResourceManager.GetObject(ResourceName)
				End If
			Catch ex As Exception
				talvilixLogger.talvilixDatabase.LogError(ex, False)
			End Try
		End If

		' Return the object
		If Img Is Nothing Then
			Return Nothing
		Else
			' Icons are converted so that callers always receive an Image.
			If FileType = "ico" Then
				Dim IconObj As New IconConverter
				Return CType(IconObj.ConvertTo(Img, GetType(Image)), Image)
			Else
				Return CType(Img, Image)
			End If
		End If
	End Function
	
	''' <summary>
	''' Get the application icon
	''' </summary>
	''' <returns>The application icon</returns>
	Public Function GetApplicationIcon() As Icon
		' The CType throws if the override returns anything other than an Icon or Nothing.
		Return CType([Override].GetImage("AppIcon_ico", "AppIcon.ico"), Icon)
	End Function
	
	#End Region
	
	#Region "SaveUserSettings"
	
	''' <summary>
	''' Save a single user setting
	''' </summary>
	''' <param name="Key">The key of the setting</param>
	''' <param name="Value">The value of the setting</param>
	''' <returns>Flag indicating whether the setting was saved</returns>
	Public Function WriteUserSetting(ByVal Key As String, ByVal Value As String) As Boolean
		Dim Values As New Hashtable(1)
		Values.Add(Key, Value)
		Return WriteUserSettings(Values)
	End Function
	
	''' <summary>
	''' Save a set of settings to the specified XML node
	''' </summary>
	''' <param name="Values">The values to be saved in the user settings file</param>
	''' <param name="OuterElementName">The name of any outer element that the
	''' user settings will be saved within (without modifying or deleting all
	''' other settings outside of that outer element, and without filters to modify
	''' or delete settings we're not interested in inside that outer element) on output. 
	''' Optional - if not present all user settings in the default file will be deleted and
	''' replaced by those sent.</param>
	''' <returns>Boolean flag indicated whether the settings were successfully saved</returns>
	Public Function WriteUserSettings(ByVal Values As Hashtable, Optional ByVal OuterElementName As String = "") As Boolean
		' A Nothing set counts as saved and leaves the file untouched.
		If Values Is Nothing Then
			Return True
		End If
		
		Dim Errors As Boolean = False
		' Each save decrypts, edits and re-encrypts the whole file. Settings not named in Values
		' are left as they are, both at the top level and under OuterElementName.
		Dim SettingsXml As String = GetDecryptedUserSettingsXml(Errors)
		If Errors Then Return False
		
		Dim UserSettings As New XmlDocument
		
		Try
			UserSettings.LoadXml(SettingsXml)
			
			' Get required outer element (used to avoid wiping/resetting all
			' non-related user settings when saving at settings page level)
			Dim UserSettingsElement As XmlNode = UserSettings.SelectSingleNode("UserSettings")
			Dim UserSettingsDetailsElement As XmlNode
			' The outer element is created on first use, directly under UserSettings.
			If OuterElementName <> "" Then
				UserSettingsDetailsElement = UserSettingsElement.SelectSingleNode(OuterElementName)
				If UserSettingsDetailsElement Is Nothing Then
					UserSettingsDetailsElement = UserSettings.CreateNode(XmlNodeType.Element, OuterElementName, String.Empty)
					UserSettingsElement.AppendChild(UserSettingsDetailsElement)
				End If
				
				UserSettingsElement = UserSettingsDetailsElement
			End If
			
			Dim WriteNode As XmlNode
			For Each UserSetting As DictionaryEntry In Values
				' Each key is used both as an XPath expression and as an element name, so it must
				' be a valid XML element name.
				WriteNode = UserSettingsElement.SelectSingleNode(UserSetting.Key)
						
				If WriteNode Is Nothing Then
					WriteNode = UserSettings.CreateNode(XmlNodeType.Element, UserSetting.Key, String.Empty)
					UserSettingsElement.AppendChild(WriteNode)
				End If
				' An existing element's text is replaced and its position is kept.
				WriteNode.InnerText = UserSetting.Value
			Next
			
			Dim EncryptedSettingsXml As String = EncryptString(UserSettings.OuterXml, Errors)
			If Errors Then Return False
					
			' The whole encrypted document replaces User.xml.
			Errors = Not WriteFile(UserFolder & "User.xml", EncryptedSettingsXml)
			If Errors Then Return False
		Catch
			Return False
		Finally
			UserSettings = Nothing
		End Try
		
		Return True
	End Function
	
	Private Function GetDecryptedUserSettingsXml(Optional ByRef errors As Boolean = Nothing) As String
		' The file is looked for in this order: User.xml in UserFolder, then a User.xml in the old
		' ProgramCode folder, which is moved across, and finally a new empty encrypted file.
		Dim SettingsFileExists As Boolean = UserSettingsXmlFileExists(errors)
		If errors Then Return String.Empty
		
		If Not SettingsFileExists Then
			If UserSettingsXmlFileExists_Old(errors) Then
				' Copy the file from the old location (by program code)
				' to the user folder
				If Not CBool(MoveUserSettingsXml()) Then
					' Something went wrong. Create a fresh file (this will mean that settings are
					' lost, but this is necessary
					errors = Not CreateUserSettingsXmlFile()
					' If the move fails, the old settings are not used and a fresh empty file
					' takes their place.
					If errors Then Return String.Empty
				End If
			Else
				errors = Not CreateUserSettingsXmlFile()
				If errors Then Return String.Empty
			End If
		End If
		
		' The file exists - try to read it
		Dim ex As Exception = Nothing
		' Any read or decrypt failure is logged and returns an empty string. WriteUserSettings
		' checks errors, not the text.
		Dim UserXmlData As String = ReadFile(UserFolder & "User.xml", errors, ex)
		If errors Then
			Dim ErrorMessage = "Error reading user settings file"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)			
			Return String.Empty
		End If
		
		Dim decryptResult = DecryptString(UserXmlData, errors, ex)
		If errors Then
			Dim ErrorMessage = "Error decrypting user settings file"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)			
			Return String.Empty
		Else
			Return decryptResult
		End If
	End Function
	
	''' <summary>Test for the existence of the User.xml file</summary>
	''' <param name="errors">Flag set on output if an error occurred on the test</param>
	''' <returns>Boolean value indicating whether the file exists</returns>
	Private Function UserSettingsXmlFileExists(Optional ByRef errors As Boolean = Nothing) As Boolean
		Try
			' Ensure user settings file exists
			Return File.Exists(UserFolder & "User.xml")
		Catch ex As Exception
			talvilixLogger.talvilixFile.LogError("Error checking whether user configuration file already exists: " & ex.ToString)
			errors = True
			Return False
		End Try
	End Function
	
	''' <summary>
	''' Test for the existence of the User.xml file in the 'old' location (the folder named
	''' by program code within the user's CysaRel folder)
	''' </summary>
	Private Function UserSettingsXmlFileExists_Old(Optional ByRef errors As Boolean = Nothing) As Boolean
		Try
			Return File.Exists(UserFolderByProgramCode & "User.xml")
		Catch ex As Exception
			talvilixLogger.talvilixFile.LogError("Error checking whether user configuration file already exists: " & ex.ToString)
			errors = True
			Return False
		End Try
	End Function
	
	Private Function MoveUserSettingsXml()
		Dim ex As Exception = Nothing
		Dim ErrorMessage As String = String.Empty
		
		' Path.Combine gives the same path as the concatenation used elsewhere, because both
		' folders end in a backslash.
		If MoveFile(Path.Combine(UserFolderByProgramCode, "User.xml"), Path.Combine(UserFolder, "User.xml"), ex) Then
			Return True
		Else
			ErrorMessage = "Error copying user settings file"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)
			Return False
		End If
	End Function
	
	''' <summary>Create the user.xml file (with no settings - this should be a fallback rarely used)</summary>
	''' <returns>Boolean that indicates whether the operation ran successfully</returns>
	Private Function CreateUserSettingsXmlFile() As Boolean
		Dim Errors As Boolean = False
		Dim ex As Exception = Nothing
		Dim ErrorMessage As String = String.Empty
		
		' The new file starts with an empty UserSettings root, encrypted like any saved file. The
		' first read therefore decrypts cleanly and finds the root that WriteUserSettings expects.
		Dim InitialSettingData As String = "<UserSettings>" & vbNewLine & "</UserSettings>"
		InitialSettingData = EncryptString(InitialSettingData, Errors, ex)
		If Errors Then
			ErrorMessage = "Error encrypting user settings file"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)
			Return False
		End If
		
		If Not WriteFile(UserFolder & "User.xml", InitialSettingData, ex) Then
			ErrorMessage = "Error writing user settings file to disk"
			If ex IsNot Nothing Then
				ErrorMessage = String.Concat(ErrorMessage, ": ", ex.ToString)
			End If
			talvilixLogger.talvilixFile.LogError(ErrorMessage)
			Return False
		End If
		
		Return True
	End Function
	
	#End Region
	
	#Region "Open Connection Settings Screen"
	Public Sub OpenConnectionSettings()
		Dim formInitSettings As New briteZo.briteZoForms.talvilixConnectionSettings
		' The dialog is modal and is disposed once it closes.
		formInitSettings.ShowDialog()
		formInitSettings.Dispose()
	End Sub
	
	#End Region
	
	#Region "Public functions for Main Form calls"



	''' <summary>Refresh the home page</summary>
	Public Sub RefreshHomePage()
		' This does nothing until the main form exists.
		If talvilixAppVars.MainFormRef Is Nothing Then Return
		Dim homepage As briteZoForms.talvilixDashboard = talvilixAppVars.MainFormRef.GetHomePageForm()
		If homepage Is Nothing Then Return
		homepage.RefreshData()
	End Sub



	''' <summary>Set the status bar text</summary>
	''' <param name="Text">The text to be displayed on the status bar</param>
	Public Sub SetStatusBarText(Text As String)
		If talvilixAppVars.MainFormRef Is Nothing Then Return
		talvilixAppVars.MainFormRef.SetStatusBarText(Text)
	End Sub


	''' <summary>Clear the status bar text</summary>
	Public Sub ClearStatusBarText()
		SetStatusBarText("")
	End Sub


	#End Region

	''' <summary>Send a link/action to an already-open-child-form (by calling the child form's ProcessToolbarClick method)</summary>
	''' <param name="ChildFormId">The ID of the ChildForm to be targetted</param>
	''' <param name="ChildFormParameter">The (current) parameter value of the ChildForm to be targetted</param>
	''' <param name="LinkTarget">The action (ProcessToolbarClick - see this for values) to be processed on the child form</param>
	''' <param name="LinkParameter">The (content-dependenant) action parameter to be passed to the child form as part of processing the action</param>
	Public Sub SendChildFormLink(ChildFormId As String, ChildFormParameter As String, LinkTarget As String, LinkParameter As String)
		Dim form As briteZoForms.talvilixChildForm = Nothing
		' ActivateIfOpen is False, so the target form receives the action without being brought
		' forward. Nothing happens when the form is not open.
		If TestIfFormOpen(ChildFormId, ChildFormParameter, form, False) Then
			form.ProcessToolbarClick(LinkTarget, LinkParameter)
		End If
	End Sub

	

	''' <summary>
	''' This function simply calls the mainwindow function 
	''' OpenLinkTarget in the the main app window.
	''' </summary>
	''' <param name="LinkType">The type of the associated link</param>
	''' <param name="Target">The ID/target of the link to be opened, dependent on
	''' the link type</param>
	''' <param name="Parameter">The value of an additional link parameter, dependent
	''' on the link type</param>
	''' <param name="ExtraData">Any additional parameter data to be passed to forms that
	''' relate to a ChildForm definition (i.e. GridForm, CustomForm, etc.)</param>
	''' <param name="CustomDll">The name, excluding path, of the target .NET custom dll
	''' if the link target is a custom form</param>
	''' <param name="KeyFieldData">The Key Field data - used for retrieving from Source</param>
	Public Sub OpenLinkTarget(ByVal LinkType As fenmeVex.talvilixMenuItemBase.ItemTypes, _
														ByVal Target As String, Optional ByVal Parameter As String = "",
														Optional ByVal ExtraData As String = "", _
														Optional ByVal CustomDll As String = "",
														Optional ByVal KeyFieldData As String = "",
														Optional ByVal Data As Object = Nothing)
		talvilixAppVars.MainFormRef.OpenLinkTarget(New fenmeVex.talvilixLink(LinkType, Target, Parameter, ExtraData, CustomDll), KeyFieldData, Data)
	End Sub

	<Obsolete("This method is deprecated, as part of new data export on April 2017")>
	Public Sub RequestExportedDataFile(ExportFileName As String)
	End Sub


	#Region "Open URL"
	Public Sub OpenUrl(ByVal Url As String)
		If Url = "" Then Exit Sub
		' The wait cursor is restored whether or not Process.Start fails.
		Cursor.Current = Cursors.AppStarting
		Try
			Process.Start(Url)
		Catch ex As Exception
		End Try
		Cursor.Current = Cursors.Default
	End Sub
	
	#End Region

	#Region " Change Password "

	''' <summary>
	''' UserNumber defaults to 0. Any other Reset value shows no message and goes straight to the
	''' dialog.
	''' </summary>
	Public Function ChangePassword(Optional Reset as ForcePasswordReset = ForcePasswordReset.None, optional UserNumber As Integer = Nothing) As Boolean
		Select Case Reset
			Case ForcePasswordReset.FirstLogin  ' Password needs to be reset on very first login
				talvilixMsg("You must now change your password on first login. click OK to continue", _
 MessageBoxButtons.OK, MessageBoxIcon.Information, "Password Change Required")
			Case ForcePasswordReset.AdminReset  ' Password needs to be reset as ordered by an Administrator
				talvilixMsg("Your Administrator has requested that you change your password on next login. Click OK to proceed to the ""Password Change"" popup", _
 MessageBoxButtons.OK, MessageBoxIcon.Warning, "Password Change Required")
		End Select

		Dim funcChangePassword As New talvilixChangePassword(UserNumber)
		funcChangePassword.ShowDialog() ' Modal so that it cannot be moved out of focus
		Return funcChangePassword.PasswordChanged
	End Function

	#End Region

	#Region " About Vis Central Box "

	Public Sub ShowAboutBox()
		If talvilixAppVars.MainFormRef Is Nothing Then Return
		talvilixAppVars.MainFormRef.ShowAbout()
	End Sub

	#End Region

	#Region " Test Version Number - External Process/Shell "
	
	''' <summary>
	''' Testing for version number to execute Shell.exe
	''' </summary>
	Public Sub TestVersionNumber(companyCode As String, VerCheckerErrorMsg As String, ByRef userIsUpdating As Boolean,  ByRef errors As Boolean)
		'If shell or program would be opening, this code checks for updated version and starts the process.
		 If fenmeVex.talvilixAppVars.AppInvokedByMediaUpdateManager OrElse 
		  System.Windows.Forms.Application.ExecutablePath.ToLower.EndsWith("shell.exe") Then
			' This branch runs when the program was launched by the media update manager or is
			' running as shell.exe; no version check is made.
			VerCheckerErrorMsg = ""
			userIsUpdating = False
			Exit Sub
		 End If
		
		Dim newVersionsExist As Boolean
		' On a failed service call the user sees one message and nothing else happens.
		Dim versionData As String() = fenmeVex.talvilixWs.GetLatestProgramVersion(newVersionsExist,errors)
		
		If errors then 
			ShowError("Error retrieving latest version information.")
			errors = True
			Exit sub
		End If
			
		
		Dim updateDetected As Boolean = False
		Dim mandatoryUpdate As Boolean = False
		
		If newVersionsExist Then
			Dim currentVersion As String = GetVersionNumberRevision()
			' Only the first two entries are checked here. versionData(2), the full-update
			' version, is read further down only when an update is found and BPVC is off.
			If versionData Is Nothing OrElse versionData.Length < 2 OrElse 
			  String.IsNullOrEmpty(versionData(0)) OrElse String.IsNullOrEmpty(versionData(1)) Then
				ShowError("Could not validate minimum required version number.")
				errors = True
				Exit Sub
			End If
			
			Dim minimumVersion as object = versionData(0)
			Dim latestVersion as Object = versionData(1)
			
			' A version below the minimum is a mandatory update; a version at or above the minimum
			' but below the latest is an optional one. Example: current 5.2.0, minimum 5.1.0 and
			' latest 5.3.0 give an optional update.
			If Not CompareVersionNumbers(currentVersion, minimumVersion) Then
				updateDetected = True
				' Current version is below minimum version required
				mandatoryUpdate = True
			ElseIf Not CompareVersionNumbers(currentVersion, latestVersion) Then
				updateDetected = True
			End If
			
			If updateDetected Then
				' When the company's BPVC setting is on, access is blocked: the message is shown
				' (a default one if none was passed in), errors is set and the event is logged to
				' the database.
				If GetBoolean(talvilixCompany.GetIndividualConfig(companyCode, "BPVC")) Then
					If VerCheckerErrorMsg = "" Then
						VerCheckerErrorMsg = "A newer version of the program is available and must be installed to run " & _
						 "the application properly. Please contact your Administrator to update to the latest version." & vbCrLf & "Thank You!"
					End If
					ShowError(VerCheckerErrorMsg)
					errors = True
					talvilixLogger.talvilixDatabase.LogError("Version Update Required: Showed Version Checker Warning",
												"Company Code: " & companyCode & ", UserCode: " & talvilixAppVars.ThisApp.UserCode & 
												", using version - " & currentVersion & ", Showed Version Checker Warning and Restricted Access. ErrorMsg: " & VerCheckerErrorMsg,
												false)
					Exit Sub
				Else
					' Check whether this is a full update
					Dim fullUpdateNumber As String = versionData(2)
					Dim fullUpdateRequired As Boolean = Not CompareVersionNumbers(currentVersion, fullUpdateNumber)
					
					Using newVersionMessage As New briteZo.briteZoForms.talvilixNewVersionMessage
						newVersionMessage.CurrentVersionNumber = currentVersion
						newVersionMessage.MinimumVersionNumber = minimumVersion
						newVersionMessage.CurrentVersionLowerThanMinimum = mandatoryUpdate
						newVersionMessage.LatestVersionNumber = latestVersion
						newVersionMessage.FullUpdateRequired = fullUpdateRequired
						
						newVersionMessage.ShowDialog()
						' userIsUpdating and errors take the outcome of the dialog.
						userIsUpdating = newVersionMessage.UserIsUpdating
						errors = newVersionMessage.Errors
					End Using

				End If
			End If
		End If
	End Sub

	''''<summary>Compares version numbers, returning true if versionToCompare is higher than or equal to the 
	''''versionToCompareAgainst, and false if lower</summary>
	''''<param name="versionToCompare">Version number to perform the comparison against</param> 
	''''<param name="versionToCompareAgainst">Version number to compare the one specified in the first parameter against </param> 
	''''<returns>True if the base version is higher than or equal to, false if lower</returns>
	Public Function CompareVersionNumbers(ByVal versionToCompare As String, versionToCompareAgainst As String)
		Dim verMinParts As IList(Of Integer) = GetVersionNumberParts(versionToCompare)
		Dim verCurrPars As IList(Of Integer) = GetVersionNumberParts(versionToCompareAgainst)
		If verMinParts(0) > verCurrPars(0) Then Return True
		If verMinParts(0) = verCurrPars(0) Then
			If verMinParts(1) > verCurrPars(1) Then Return True
			If verMinParts(1) = verCurrPars(1) Then
				If verMinParts(2) >= verCurrPars(2) Then Return True
			End If
		End If
		Return False
	End Function

	''''<summary>Splits version numbers into an array of its component elements</summary>
	''''<param name="versionNumber">Version number to split into its component elements</param> 
	''''<returns>Array containing the version number component elements, with each element position equalling to the
	''''version number element position</returns>
	Private Function GetVersionNumberParts(ByVal versionNumber As String) As IList(Of Integer)
		Dim numberParts = versionNumber.Split(New Char() {"."c})
		Dim intList As New List(Of Integer)
		For Each part In numberParts
			' Integer.Parse throws on any part that is not a plain number, such as "0-beta".
			intList.Add(Integer.Parse(part))
		Next
		Return intList
	End Function

	#End Region

	#Region " Password Hashing "

	Public Sub HashAllPasswords()
		talvilixWs.HashAllPasswords()
	End Sub

	''' <summary>
	''' After saving a new user with a randomly generated password, email the login details
	''' and the password (in separate emails) to the new user
	''' </summary>
	Public Shared Sub AfterSaveDataFormWithPassword(ByRef frm As fenmeVex.talvilixDataForm, UserEmail As String, Password As String)
		Dim ErrorMessage As String = "An error occurred while sending the password notification email to the new user."
		Try
			' This runs only for a new record when the company hashes passwords with random reset,
			' the same test BeforeSaveDataFormWithPassword uses. Password here is therefore the
			' plain value that method stored before hashing.
			If frm.IsAddNew AndAlso talvilixAppVars.ThisApp.CurrentUser.Company.HashPasswords AndAlso talvilixAppVars.ThisApp.CurrentUser.Company.PasswordRegExRandomReset Then
				Dim EmailsSent As Boolean = True
				Dim UserCode As String = ""
				' The user code comes from LogCode, else from Code, else stays empty.
				If frm.ContainsControl("LogCode") Then
					UserCode = frm.GetControl("LogCode").Value
				ElseIf frm.ContainsControl("Code") Then
					UserCode = frm.GetControl("Code").Value
				End If
				
				' Login details and the password go in two separate emails. Either one failing
				' shows the error, and there is no retry.
				If Not talvilixAppVars.ThisApp.SendEmail("info@vendor.example", talvilixAppVars.ThisApp.ProgramName,
				  New ArrayList(New String() {frm.GetControl("EMail").Value}), Nothing, Nothing,
				  "Welcome to " & talvilixAppVars.ThisApp.ProgramName,
				  "Dear " & frm.GetControl("FirstName").Value & " " & frm.GetControl("LastName").Value & vbCrLf & vbCrLf &
				  "Welcome to " & talvilixAppVars.ThisApp.ProgramName & ". Your login details are as follows:" & vbCrLf & vbCrLf &
				  "Company Code: " & talvilixAppVars.ThisApp.CurrentUser.CompanyCode & vbCrLf &
				  "User Code: " & UserCode & vbCrLf & vbCrLf &
				  "Note, for security reasons your password will be sent in a separate email.") Then
					EmailsSent = False
				End If
				
				If Not talvilixAppVars.ThisApp.SendEmail("info@vendor.example", talvilixAppVars.ThisApp.ProgramName,
				  New ArrayList(New String() {frm.GetControl("EMail").Value}), Nothing, Nothing,
				  "Your password",
				  "Your password has been initially set to " & Password & vbCrLf & vbCrLf &
				  "Please change your password when prompted on first login.") Then
					EmailsSent = False
				End If
				
				If EmailsSent Then
					talvilixMsg("A random password has been generated and emailed to the new user")
				Else
					ShowError(ErrorMessage)
				End If
			End If
		Catch ex As Exception
			' Missing EMail, FirstName or LastName controls also end up here.
			ShowError(ErrorMessage)
		End Try
	End Sub

	''' <summary>
	''' Before saving a new user, keep the entered password and replace it with its hash
	''' </summary>
	Public Shared Sub BeforeSaveDataFormWithPassword(ByRef frm As fenmeVex.talvilixDataForm, Optional ByRef StoredValue As String = "")
		Try
			If frm.IsAddNew AndAlso talvilixAppVars.ThisApp.CurrentUser.Company.HashPasswords AndAlso talvilixAppVars.ThisApp.CurrentUser.Company.PasswordRegExRandomReset Then
				' The plain value is kept for the welcome email before the control is overwritten
				' with its hash. PasswordHashed marks the stored value as already hashed.
				StoredValue = frm.GetControl("Password").Value
				Dim PasswordHash As New fenmeVex.talvilixPasswordHash
				frm.GetControl("Password").Value = PasswordHash.CreateHash(frm.GetControl("Password").Value)
				frm.GetControl("PasswordHashed").Value = "True"
			End If
		Catch ex As Exception
		End Try
	End Sub

	#End Region

	#Region " Login Errors "

	Public Shared Sub HandleUnsuccessfulLogin(LoginResult As fenmeVex.talvilixLoginResponse)
		' Errors False means the server answered and rejected the login. The reasons are tested in
		' this order: locked out, company not registered, user limit, expired, and finally bad
		' credentials.
		If Not LoginResult.Errors Then
			If LoginResult.LockedOut Then
				ShowError("Your user account is locked out. Please click the 'Forgotten Password' link on the Login screen to reset your password, or contact your administrator")
			ElseIf LoginResult.CompanyNotRegistered Then
				ShowError("{Msg_CompNotReg}")
			ElseIf LoginResult.CompanyRegistrationExceededUserLimit Then
				ShowError("{Msg_CompRegMax}")
			ElseIf LoginResult.CompanyRegistrationExpired Then
				ShowError("{Msg_CompExpr}")
			Else
				ShowError("Invalid login credentials. Please check and retry, or click on the 'Forgotten Password' link to reset your account.")
			End If
		ElseIf LoginResult.CompanyRegistrationCheckError Then
			ShowSystemError("{ErrSc_ValCompReg}")
		Else
			ShowSystemError()
		End If
	End Sub

	Public Shared Sub HandleUnexpectedLoginError()
		Dim Errors As New fenmeVex.talvilixErrorCollection
		Errors.Add("An unexpected error has occurred whilst logging in. Would you like to perform a connection test now to diagnose the problem?")
		If ShowErrorDialog(Errors) = DialogResult.Yes Then
			' The test covers both the primary and the failover URL, and it runs before its
			' results dialog opens.
			Dim ConnectionTest As New briteZoForms.talvilixConnectionTest With {
				.Url = talvilixAppVars.ThisApp.OnlineWebServiceUrl,
				.FailoverUrl = talvilixAppVars.ThisApp.OnlineWebServiceUrlFailover}
			ConnectionTest.TestConnection()
			ConnectionTest.ShowDialog()
		End If
	End Sub

	#End Region

	#Region " Platform Information "

	Public Shared Function GetPlatform() As String
		Return "Desktop, " & My.Computer.Info.OSFullName
	End Function

	Public Shared Function GetDotNetVersion() As String
		' The Release value is read from the 32-bit registry view. Where the key is missing (as
		' under Mono) it counts as 0, which reports no 4.5 or later version.
		Dim ReleaseKey As Long = CLng(Int(If(Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\")?.GetValue("Release"), 0)))
		' The thresholds are tested from the highest down, so the first match is the installed
		' version. Example: 461310 is at least 461308 but below 461808, which gives ".Net 4.7.1".
		If ReleaseKey >= 528040 Then
			Return ".Net 4.8 or later"
		ElseIf ReleaseKey >= 461808 Then
			Return ".Net 4.7.2"
		ElseIf ReleaseKey >= 461308 Then
			Return ".Net 4.7.1"
		ElseIf ReleaseKey >= 460798 Then
			Return ".Net 4.7"
		ElseIf ReleaseKey >= 394802 Then
			Return ".Net 4.6.2"
		ElseIf ReleaseKey >= 394254 Then
			Return ".Net 4.6.1"
		ElseIf ReleaseKey >= 393295 Then
			Return ".Net 4.6"
		ElseIf ReleaseKey >= 379893 Then
			Return ".Net 4.5.2"
		ElseIf ReleaseKey >= 378675 Then
			Return ".Net 4.5.1"
		ElseIf ReleaseKey >= 378389 Then
			Return ".Net 4.5"
		Else
			Return "No 4.5 or later version detected"
		End If
	End Function

	#End Region

    
End Class
