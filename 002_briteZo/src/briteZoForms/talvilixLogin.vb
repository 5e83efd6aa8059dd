' Runs the desktop sign-in dialog. It lays itself out from the shared application object
' talvilixAppVars.ThisApp, collects company code, user code, password and language, and
' authenticates against the web service. The Load handler clears any current user and applies
' colours. SetLayout then hides unused rows, adds an optional logo, pre-fills stored credentials
' and may start an automatic login. TestLogin runs the whole sign-in sequence in a fixed order:
' validate input, check for a competing session, authenticate, load user and application data,
' pick a group, apply server branding, download resources, then close the form. Most results are
' written back onto ThisApp, and UserLoggedIn reports whether the sequence completed.
Imports fenmeVex.EnumHelper
Imports fenmeVex.Extensions.ProcessExtensions
Imports briteZo.talvilixUserControls
Imports Infragistics.Win


Namespace briteZoForms
Public Class talvilixLogin


    ''' <summary>
    ''' Set True only once TestLogin has loaded the application data and passed any forced password
    ''' reset; every earlier exit leaves it False, and UserLoggedIn exposes it once the form has
    ''' closed.
    ''' </summary>
    Private _UserLoggedIn As Boolean
    ''' <summary>
    ''' Starts True and is cleared as the last step of the Load handler.
    ''' </summary>
    Private _Loading As Boolean = True

    ''' <summary>
    ''' Pixel margins around the optional logo: space above it, space below it before the controls,
    ''' and the minimum space kept left and right of it.
    ''' </summary>
    Private Const _LOGOMARGINTOP As Short = 24
    Private Const _LOGOMARGINBOTTOM As Short = 8
    Private Const _LOGOMARGINSIDE As Short = 64

    '-----------------------------------------------------------------------------------------------------
    ' Public properties
    '-----------------------------------------------------------------------------------------------------
    Public ReadOnly Property UserLoggedIn As Boolean
        Get
            Return Me._UserLoggedIn
        End Get
    End Property


    '-----------------------------------------------------------------------------------------------------
    ' Form handlers
    '-----------------------------------------------------------------------------------------------------
    Private Sub talvilixLogin_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Cleared first so no user from an earlier session stays attached while the dialog is
        ' open; TestLogin assigns the new user only after authentication and the version checks
        ' pass.
        talvilixAppVars.ThisApp.CurrentUser = Nothing

        Me.SetTexts()
        Me.Icon = talvilixAppVars.ThisApp.GetApplicationIcon

        ' The background and light text colours apply only under the IG2016 style; any other style
        ' keeps the designer colours.
        If talvilixAppVars.ThisApp IsNot Nothing AndAlso talvilixAppVars.ThisApp.UIStyle = briteZoApp.UIStyleOption.IG2016Style Then
            Me.BackColor = talvilixAppVars.ThisApp.LoginFormBackgroundColour

            If talvilixAppVars.ThisApp.UseLightTextOnLoginFormBackground Then
                Me.hplConnSettings.LinkColor = Color.SkyBlue
                Me.hplForgottenPassword.LinkColor = Color.SkyBlue
                Me.lblCompanyCode.ForeColor = Color.White
                Me.lblCulture.ForeColor = Color.White
                Me.lblPassword.ForeColor = Color.White
                Me.lblUserCode.ForeColor = Color.White
            End If
        End If

        ' Order matters: SetLayout can call TestLogin for an automatic login, which may close the
        ' form from inside this handler, so colours are applied before it and the culture list is
        ' filled only afterwards.
        Me.SetFade()
        Me.SetLayout()
        Me.SetCultureCombo()
        Me._Loading = False
    End Sub

    ''' <summary>
    ''' The title, connection link and status panel go through TranslateText here, while the labels
    ''' and buttons receive the brace placeholders as they are; ddlCulture_ValueChanged calls this
    ''' again after a language change.
    ''' </summary>
    Private Sub SetTexts()
        Me.Text = talvilixAppVars.ThisApp.Name & " " & talvilixAppVars.ThisApp.TranslateText("{LogIn}")
        Me.lblCulture.Text = "{Lang}:"
        Me.lblCompanyCode.Text = "{CompCode}:"
        Me.lblUserCode.Text = "{UserCode}:"
        Me.lblPassword.Text = "{Password}:"
        Me.btnAccept.Text = "{Accept}"
        Me.btnCancel.Text = "{Cancel}"
        Me.hplConnSettings.Text = talvilixAppVars.ThisApp.TranslateText("{ConnSetting}")

        With Me.stsStatus
            ' The placeholder and the application name are joined before translation, so the name
            ' is passed to TranslateText together with the token.
            .Panels("Main").Text = talvilixAppVars.ThisApp.TranslateText("{LogIn_Wlc} " & talvilixAppVars.ThisApp.Name)
            .Panels("Version").Text = talvilixAppVars.ThisApp.GetVersionNumber()
        End With
    End Sub

    Private Sub SetFade()
        Me.pnlCtls.BackColor = talvilixAppVars.ThisApp.LoginFormBackgroundColour
    End Sub

    Private Sub SetLayout()

        ' Set the visiblity of the configurable controls
        If talvilixAppVars.ThisApp.IsMultiCompany = False _
        Or (talvilixAppVars.ThisApp.CompanyCodeOverride <> String.Empty) Then

            ' With a single company, or when an override fixes the company code, the company row
            ' is hidden, the language row takes its place and the form shrinks by one row. MoveUp
            ' is the gap from the bottom of the company box to the user box plus the company box
            ' height, e.g. company Top 10 and Height 20 with user Top 40 gives 40 - 30 + 20 = 30
            ' pixels.
            Me.lblCompanyCode.Visible = False
            Me.txtCompanyCode.Visible = False
            Me.lblCulture.Top = Me.lblCompanyCode.Top
            Me.ddlCulture.Top = Me.txtCompanyCode.Top
            Dim MoveUp As Short = Me.txtUserName.Top - (Me.txtCompanyCode.Top + Me.txtCompanyCode.Height) _
                                + Me.txtCompanyCode.Height
            Me.Height = Me.Height - MoveUp
        End If
        If talvilixAppVars.ThisApp.SupportedCultures Is Nothing _
        OrElse talvilixAppVars.ThisApp.SupportedCultures.GetLength(1) <= 1 Then
            ' The language row is hidden when there are no cultures or only one; SupportedCultures
            ' has one column per culture, so GetLength(1) is the culture count. The shrink reuses
            ' the company row measurement, so the two rows are treated as the same height.
            Me.lblCulture.Visible = False
            Me.ddlCulture.Visible = False
            Dim MoveUp As Short = Me.txtUserName.Top - (Me.txtCompanyCode.Top + Me.txtCompanyCode.Height) _
                                + Me.txtCompanyCode.Height
            Me.Height = Me.Height - MoveUp
        End If

        ' Check for logo and size/move form and add the logo as needed
        Dim imgLogoFilePath As String = talvilixAppVars.ThisApp.GetCustomSplashPath

        ' The custom splash path wins; the logo file in the program folder is tried only when the
        ' splash file is missing and a logo file name is set.
        If Not IO.File.Exists(imgLogoFilePath) _
        AndAlso talvilixAppVars.ThisApp.LogoImageFileName <> "" Then
            imgLogoFilePath = IO.Path.Combine(talvilixAppVars.ThisApp.ProgramFolder, talvilixAppVars.ThisApp.LogoImageFileName)
        End If

        If IO.File.Exists(imgLogoFilePath) Then
            Dim node_OK As Boolean = False
            Dim imgLogo As New PictureBox
            With imgLogo
                Try
                    ' The picture is copied into a new Bitmap and the file image is disposed at
                    ' once, so Image.FromFile does not keep the file locked while the form is
                    ' open. Any load failure leaves node_OK False and the form without a logo.
                    Using imgFile As Image = Image.FromFile(imgLogoFilePath)
                        .Image = New Bitmap(imgFile)
                    End Using
                    node_OK = True
                Catch ex As Exception
                    'Nothing to do, Hide the logo
                End Try

                If node_OK Then
                    With .Image
                        ' The form grows by the logo height plus both vertical margins and moves
                        ' up by half that, so it stays centred vertically; e.g. a 50 pixel high
                        ' logo gives 24 + 50 + 8 = 82, so Height rises by 82 and Top drops by 41.
                        Dim moveDown As Short = _LOGOMARGINTOP + .Height + _LOGOMARGINBOTTOM
                        Me.Height = Me.Height + moveDown
                        Me.Top = Me.Top - moveDown / 2

                        ' The form widens only when the logo plus 64 pixels on each side exceeds
                        ' its width, and then moves left by half the increase; e.g. a 400 pixel
                        ' wide logo needs 528, so a 300 pixel form becomes 528 wide and moves 114
                        ' to the left.
                        Dim moveSide As Short = .Width + (_LOGOMARGINSIDE * 2)
                        If moveSide > Me.Width Then
                            Dim nMove2 As Short = moveSide - Me.Width
                            Me.Width = moveSide
                            Me.Left = Me.Left - (nMove2 / 2)
                        End If
                    End With

                    .Top = _LOGOMARGINTOP
                    .Left = _LOGOMARGINSIDE
                    .Height = .Image.Height
                    .Width = .Image.Width

                    Me.Controls.Add(imgLogo)
                    ' Brought to the front so the logo draws above any designer controls it
                    ' overlaps.
                    .BringToFront()

                    ' Recentres the control panel in the possibly widened form, e.g. a form width
                    ' of 528 and a panel width of 300 give Left 114.
                    Me.pnlMoveCtls.Left = Me.Width / 2 - Me.pnlMoveCtls.Width / 2
                End If
            End With
        End If

        ' If the company code override was supplied then use it - control visibility above will determine if anyone sees it
        If talvilixAppVars.ThisApp.CompanyCodeOverride <> String.Empty Then
            ' Each pre-fill moves focus to the next field, and later blocks override earlier
            ' Select calls, so a stored user code leaves focus in the password box.
            Me.txtCompanyCode.Text = talvilixAppVars.ThisApp.CompanyCodeOverride
            Me.txtUserName.Select()
        End If

        ' Set the default company code (if any)
        If talvilixAppVars.ThisApp.CompanyCodeOverride = String.Empty AndAlso talvilixAppVars.ThisApp.CompanyCode <> String.Empty Then
            Me.txtCompanyCode.Text = talvilixAppVars.ThisApp.CompanyCode
            Me.txtUserName.Select()
        End If

        ' Set the UserName (if any) 
        If talvilixAppVars.ThisApp.UserCode <> String.Empty Then
            Me.txtUserName.Text = talvilixAppVars.ThisApp.UserCode
            Me.txtPassword.Select()
        End If

        ' Set the Password (if any)
        If talvilixAppVars.ThisApp.Password <> String.Empty Then
            Me.txtPassword.Text = talvilixAppVars.ThisApp.Password
            Me.txtPassword.Select()
        End If

        ' Set the focus (No stored credentials)
        If talvilixAppVars.ThisApp.AllowCredentialsSave = fenmeVex.talvilixApplication.AllowCredentialsSaveEnum.No Then

            ' When credentials may not be saved, focus goes to the company code for multi-company
            ' apps and otherwise to the user code, replacing the focus chosen by the pre-fill
            ' steps.
            If talvilixAppVars.ThisApp.IsMultiCompany Then
                Me.txtCompanyCode.Select()
            Else
                Me.txtUserName.Select()
            End If

        Else
            ' Automatic login needs saving allowed, auto-login enabled and the stored user code
            ' equal to the auto-login user; it calls TestLogin while the form is still loading.
            If talvilixAppVars.ThisApp.AutoLoginEnabled And talvilixAppVars.ThisApp.UserCode = talvilixAppVars.ThisApp.AutoLoginUser Then
                Me.TestLogin()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Manual login and the automatic login in SetLayout share TestLogin.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAccept.Click
        Me.TestLogin()
    End Sub

    ''' <summary>
    ''' Close the dialog if the test passes, otherwise display a message and exit
    ''' </summary>
    Private Sub TestLogin()
        ' Most failures clear the status text and leave early with UserLoggedIn False, and
        ' CurrentUser is either not yet set or set back to Nothing. Any exception is logged to
        ' file and handed to HandleUnexpectedLoginError instead of escaping the click handler.
        Try
            Dim CompanyCode As String = String.Empty
            Dim Errors As Boolean
            Dim MissingFields As Boolean = False

            ' Get the important info
            Cursor.Current = Cursors.WaitCursor
            ' The company code is read only for multi-company apps; otherwise the empty string is
            ' what the service calls receive.
            If talvilixAppVars.ThisApp.IsMultiCompany Then CompanyCode = Me._txtCompanyCode.Text
            Dim Platform As String = briteZoApp.GetPlatform()
            Dim DotNetVersion As String = briteZoApp.GetDotNetVersion()
            Dim MacAddress As String = briteZoApp.GetMachineMacAddress()
            Dim ClientMachineUserProfile As String = briteZoApp.GetClientMachineUserProfile()
            Dim LoginAppInfo As String = talvilixAppVars.ThisApp.GetVersionNumberRevision(True)


            ' Check we have the obvious ones
            If talvilixAppVars.ThisApp.IsMultiCompany _
            AndAlso CompanyCode = "" Then MissingFields = True
            ' Either box being empty counts as missing; the company code counts only for
            ' multi-company apps.
            If _
                Me.txtUserName.Text = "" _
            Or Me.txtPassword.Text = "" _
            Then MissingFields = True
            If MissingFields Then
                briteZoGeneral.ShowError("{Err_LoginInv}")
                Exit Sub
            End If


            Me.SetStatus("{LogIn_Tst} ...")
            ' The user object is built here, but it is assigned to ThisApp only after the version
            ' and company checks below pass.
            Dim objNewUser As New fenmeVex.talvilixUser(CompanyCode, Me.txtUserName.Text)

            objNewUser.IsMultiCompany = talvilixAppVars.ThisApp.IsMultiCompany

            'Get launched process (invaluable when multiple instances of same application are running)
            Dim GetLaunchedProcessCount As Short = System.Diagnostics.Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly.Location)).Count

            ' The process count matches processes by the entry assembly's file name, so it
            ' includes this instance and any other running copies, and it is sent with the session
            ' check. The prompt defaults to No, so pressing Enter cancels the login.
            Dim IsExistingSession As Boolean = fenmeVex.talvilixWs.CheckForExistingSession(CompanyCode, Me.txtUserName.Text, Me.txtPassword.Text, talvilixAppVars.ThisApp.IsMultiCompany, MacAddress, GetLaunchedProcessCount)
            If IsExistingSession Then
                If briteZoGeneral.talvilixMsg("An existing session has been detected using the same login credentials." & vbCrLf &
                                            "Do you wish to continue and disconnect the other session?", MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Question,
                                            "", MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Me.SetStatus("")
                    briteZoGeneral.ShowError("Login attempt cancelled!")
                    Return
                End If
            End If

            ' Authenticate returns XML text; a null or empty result is thrown so it ends in the
            ' unexpected-error path at the bottom.
            Dim loginData As String = fenmeVex.talvilixWs.Authenticate(CompanyCode, Me.txtUserName.Text, Me.txtPassword.Text, talvilixAppVars.ThisApp.IsMultiCompany, 1, Platform, DotNetVersion, MacAddress, ClientMachineUserProfile, LoginAppInfo)
            If String.IsNullOrEmpty(loginData) Then
                Throw New Exception("Error logging in resulted in null login result")
            End If

            Dim response As fenmeVex.talvilixLoginResponse = fenmeVex.talvilixLoginResponse.FromXml(loginData)
            Errors = response.Errors
            If Not response.Success Then
                briteZoApp.HandleUnsuccessfulLogin(response)

                ' The password is cleared and refocused only for ordinary failures; lock-outs and
                ' the company registration failures leave the typed password in place.
                If Not response.LockedOut _
                    AndAlso Not response.CompanyNotRegistered _
                    AndAlso Not response.CompanyRegistrationExceededUserLimit _
                    AndAlso Not response.CompanyRegistrationExpired _
                    AndAlso Not response.CompanyRegistrationCheckError Then

                    Me.txtPassword.Clear()
                    Me.txtPassword.Focus()
                End If

                Me.SetStatus("")
                Exit Sub
            End If

            Dim Token As String = response.Token
            objNewUser.AuthenticationToken = Token
            ' SetTalvilixServerWs receives the company number, user number and token from the
            ' response before objNewUser.GetData runs.
            talvilixAppVars.ThisApp.SetTalvilixServerWs(response.CompanyNumber, response.UserNumber, objNewUser.AuthenticationToken)

            If Not objNewUser.GetData() Then
                briteZoGeneral.ShowSystemError()
                Me.SetStatus("")
                Exit Sub
            End If

            Dim VerCheckerErrorMsg As String = objNewUser.Company.VerCheckerErrorMsg

            Dim CurrentVersionTooLow As Boolean
            ' Errors starts from response.Errors, and both it and CurrentVersionTooLow are read
            ' after TestVersionNumber. Errors stop the login, a version that is too low closes the
            ' form and exits the whole application, and a multi-company app whose company is not
            ' configured shows the configuration prompt.
            talvilixAppVars.ThisApp.TestVersionNumber(CompanyCode, VerCheckerErrorMsg, CurrentVersionTooLow, Errors)
            If Errors Then
                Me.SetStatus("")
                Exit Sub

            ElseIf CurrentVersionTooLow Then
                Me.Close()
                Application.Exit()
                Exit Sub

            ElseIf talvilixAppVars.ThisApp.IsMultiCompany AndAlso Not objNewUser.Company.IsConfigured Then
                Me.CompanyNotConfigured()
                Me.SetStatus("")
                Exit Sub
            End If

            ' Save the User's credentials for next time
            Me.SaveUserCredentials()

            ' Assign the user object to the app
            talvilixAppVars.ThisApp.CurrentUser = objNewUser
            talvilixAppVars.ThisApp.KeepAliveInterval = response.KeepAliveInterval

            ' Ok to load application data
            Me.SetStatus("{LogIn_Load} ...")

            ' IMPORTANT!
            ' This AppData is for this CompanyCode. If using multi-company it may not have come back from the server
            '  from the server for this specific user. Later, new AppData should be gotten in SelectCompany event
            '  For now though, at least we have something to work with
            If Not talvilixAppVars.ThisApp.GetFullData Then
                briteZoGeneral.ShowSystemError("{ErrSc_GetAppData}")
                talvilixAppVars.ThisApp.CurrentUser = Nothing
                Me.SetStatus("")
                Exit Sub
            End If

            ' CurrentUser is already assigned here, so leaving at this point clears it again while
            ' UserLoggedIn stays False.
            If response.ForcePasswordReset > 0 Then
                If Not talvilixAppVars.ThisApp.ChangePassword(response.ForcePasswordReset, 0) Then
                    talvilixAppVars.ThisApp.CurrentUser = Nothing
                    Me.SetStatus("")
                    Exit Sub
                End If
            End If

            ' It got this far, so we must be logged in
            Me._UserLoggedIn = True

            ' Computed from the failover and override URLs as they stand before the next line
            ' replaces the override with the server's value; swapping the two lines would base the
            ' flag on the response instead.
            talvilixAppVars.ThisApp.AllowOnlineWebServiceUrlChange_IfEnabledGlobally =
                Not String.IsNullOrEmpty(talvilixAppVars.ThisApp.OnlineWebServiceUrlFailover) OrElse
                Not String.IsNullOrEmpty(talvilixAppVars.ThisApp.OnlineWebServiceUrlOverride)

            talvilixAppVars.ThisApp.OnlineWebServiceUrlOverride = response.OnlineWebServiceUrlOverride

            ' Group selection may show a dialog; an error or a cancelled choice leaves
            ' CurrentGroup as Nothing.
            talvilixAppVars.ThisApp.CurrentUser.CurrentGroup = Me.SelectGroup()

            ' Get the application data here
            talvilixAppVars.ThisApp.GetInitialData()

            ' Server overrides are applied only when present and parseable; an empty or invalid
            ' value keeps the current setting.
            If Not String.IsNullOrWhiteSpace(response.ProgramName) Then
                talvilixAppVars.ThisApp.ProgramName = response.ProgramName
            End If

            Dim useLightTextForLoginForm As Boolean
            If Boolean.TryParse(response.UseLightTextOnLoginFormBackgroundOverride, useLightTextForLoginForm) Then
                talvilixAppVars.ThisApp.UseLightTextOnLoginFormBackground = useLightTextForLoginForm
            End If

            Dim loginFormBackgroundColourArgb As Integer
            ' The hex text is parsed as a signed 32-bit integer and must be above zero. "336699"
            ' gives 3368601 and is used, while "0", or text with the top bit set such as
            ' "FF336699", gives zero or a negative number and is ignored. A six-digit value has
            ' alpha 0 in FromArgb, so the colour is rebuilt with alpha 255.
            If Integer.TryParse(response.ColourSchemePrimaryBackgroundOverride, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, loginFormBackgroundColourArgb) AndAlso loginFormBackgroundColourArgb > 0 Then
                talvilixAppVars.ThisApp.ColourSchemePrimaryBackground = Color.FromArgb(loginFormBackgroundColourArgb)
                talvilixAppVars.ThisApp.ColourSchemePrimaryBackground = Color.FromArgb(255, talvilixAppVars.ThisApp.ColourSchemePrimaryBackground.R, talvilixAppVars.ThisApp.ColourSchemePrimaryBackground.G, talvilixAppVars.ThisApp.ColourSchemePrimaryBackground.B)
            End If

            Dim loginFormBackgroundColour As Integer
            ' Same parsing and full-alpha rebuild as above, for the login form background.
            If Integer.TryParse(response.LoginFormBackgroundColourOverride, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, loginFormBackgroundColour) AndAlso loginFormBackgroundColour > 0 Then
                talvilixAppVars.ThisApp.LoginFormBackgroundColour = Color.FromArgb(loginFormBackgroundColour)
                talvilixAppVars.ThisApp.LoginFormBackgroundColour = Color.FromArgb(255, talvilixAppVars.ThisApp.LoginFormBackgroundColour.R, talvilixAppVars.ThisApp.LoginFormBackgroundColour.G, talvilixAppVars.ThisApp.LoginFormBackgroundColour.B)
            End If

            If Not String.IsNullOrEmpty(talvilixAppVars.ThisApp.OnlineWebServiceUrlOverride) Then
                ' When an override URL is in effect, the last failure time is moved a year back
                ' before SetTalvilixServerWs(True) is called.
                talvilixAppVars.ThisApp.LastOnlineWebServiceUrlFailure = Now.AddYears(-1)
                talvilixAppVars.ThisApp.SetTalvilixServerWs(True)
            End If

            ' Cache settings not stored in the database for next time
            Me.CacheGeneralSettings()

            'Download images etc from server
            Dim resources As fenmeVex.talvilixServer.talvilixCustomResourceDownload = fenmeVex.talvilixWs.DownloadCustomResources()
            ' Each downloaded file is saved on its own; a failed save is logged through the
            ' database logger and stops neither the other saves nor the login.
            If resources IsNot Nothing Then
                If resources.CustomSplash IsNot Nothing Then
                    Try
                        talvilixAppVars.ThisApp.SaveToUserFolder(resources.CustomSplash, "splash.png")
                    Catch ex As Exception
                        fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
                    End Try
                End If

                If resources.CustomAppIcon IsNot Nothing Then
                    Try
                        talvilixAppVars.ThisApp.SaveToUserFolder(resources.CustomAppIcon, "AppIcon.ico")
                    Catch ex As Exception
                        fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
                    End Try
                End If

                If resources.CustomStyle IsNot Nothing Then
                    Try
                        talvilixAppVars.ThisApp.SaveToUserFolder(resources.CustomStyle, "ig_style.isl")
                    Catch ex As Exception
                        fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
                    End Try
                End If
            End If

            fenmeVex.talvilixLogger.talvilixDatabase.CopyToDatabaseFromFile()

            ' Call the user override code
            talvilixAppVars.ThisApp.Override.AfterLogin(IsExistingSession)

            ' Close!
            Me.Close()

        Catch ex As Exception
            ' This path uses the file logger, unlike the resource save errors above, which use the
            ' database logger.
            fenmeVex.talvilixLogger.talvilixFile.LogError(ex)
            briteZoApp.HandleUnexpectedLoginError()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the company does not use groups or when reading the groups throws;
    ''' otherwise UserSelectedGroup makes the choice.
    ''' </summary>
    Private Function SelectGroup() As fenmeVex.talvilixGroup
        Try
            If talvilixAppVars.ThisApp.CurrentUser.Company.UseGroups Then

                Dim availableGroups As DataTable = talvilixAppVars.ThisApp.CurrentUser.GetAvailableGroups()
                Return Me.UserSelectedGroup(availableGroups)
            End If
        Catch ex As Exception
            'Nothing to do, return nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' No rows gives Nothing and one row is taken without asking. Several rows open
    ''' talvilixSelectGroup with the combo bound to the table by Name and ID; any result other than
    ''' OK gives Nothing.
    ''' </summary>
    Private Function UserSelectedGroup(groups As DataTable) As fenmeVex.talvilixGroup
        Try
            If groups IsNot Nothing AndAlso groups.Rows.Count > 0 Then
                If groups.Rows.Count = 1 Then
                    Return Me.GetGroupFromDataRow(groups.Rows(0))
                Else

                    Using selectGroupForm As New talvilixSelectGroup()
                        selectGroupForm.cboGroups.DataSource = groups
                        selectGroupForm.cboGroups.DisplayMember = "Name"
                        selectGroupForm.cboGroups.ValueMember = "ID"

                        If (selectGroupForm.ShowDialog() = DialogResult.OK) Then
                            Return Me.GetGroupFromDataRow(selectGroupForm.cboGroups.SelectedItem)
                        End If
                    End Using
                End If
            End If
        Catch ex As Exception
            'Nothing to do, return nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Takes Object so it accepts both a table row and the combo's SelectedItem; row("ID") and
    ''' row("Name") are resolved late-bound at run time, and the company number comes from the
    ''' current user rather than the row.
    ''' </summary>
    Private Function GetGroupFromDataRow(row As Object) As fenmeVex.talvilixGroup
        Dim group As New fenmeVex.talvilixGroup
        group.CompanyNumber = talvilixAppVars.ThisApp.CurrentUser.CompanyNumber

        group.ID = row("ID")
        group.Name = row("Name")

        Return group
    End Function

    Private Sub CacheGeneralSettings()
        Dim settings As New Hashtable()
        ' ColorTranslator.ToHtml gives "#RRGGBB" for a colour built with FromArgb, and the hash is
        ' removed, so an override of 336699 is cached as "336699".
        settings("LoginFormBackgroundColour") = System.Drawing.ColorTranslator.ToHtml(talvilixAppVars.ThisApp.LoginFormBackgroundColour).Replace("#", "")
        settings("UseLightTextOnLoginFormBackground") = talvilixAppVars.ThisApp.UseLightTextOnLoginFormBackground
        settings("ColourSchemePrimaryBackground") = System.Drawing.ColorTranslator.ToHtml(talvilixAppVars.ThisApp.ColourSchemePrimaryBackground).Replace("#", "")
        settings("ProgramName") = talvilixAppVars.ThisApp.ProgramName

        talvilixAppVars.ThisApp.WriteUserSettings(settings, "")
    End Sub

    Private Sub SaveUserCredentials()
        ' Nothing is saved when credentials may not be stored. Otherwise the company code is saved
        ' for multi-company apps, the user code for OnlyUserName or UsernameAndPassword, and the
        ' password only for UsernameAndPassword.
        If talvilixAppVars.ThisApp.AllowCredentialsSave = fenmeVex.talvilixApplication.AllowCredentialsSaveEnum.No Then
            Return
        End If

        Dim settings As New Hashtable()

        If talvilixAppVars.ThisApp.IsMultiCompany Then
            settings.Add("CompanyCode", Me.txtCompanyCode.Text)
        End If

        If talvilixAppVars.ThisApp.AllowCredentialsSave = fenmeVex.talvilixApplication.AllowCredentialsSaveEnum.OnlyUserName _
        Or talvilixAppVars.ThisApp.AllowCredentialsSave = fenmeVex.talvilixApplication.AllowCredentialsSaveEnum.UsernameAndPassword Then

            settings.Add("UserCode", Me.txtUserName.Text)
        End If

        If talvilixAppVars.ThisApp.AllowCredentialsSave = fenmeVex.talvilixApplication.AllowCredentialsSaveEnum.UsernameAndPassword Then
            settings.Add("Password", Me.txtPassword.Text)
        End If

        talvilixAppVars.ThisApp.WriteUserSettings(settings, "")
    End Sub

    ''' <summary>
    ''' The text is translated and the status bar refreshed at once, because TestLogin runs on the
    ''' UI thread and the message would otherwise not be painted until it returns.
    ''' </summary>
    Private Sub SetStatus(ByVal UntranslatedText As String)
        Dim stsCur As UltraWinStatusBar.UltraStatusBar
        With Me
            stsCur = .stsStatus
        End With

        stsCur.Panels("Main").Text = talvilixAppVars.ThisApp.TranslateText(UntranslatedText)
        stsCur.Refresh()
    End Sub

    ''' <summary>
    ''' Row 0 of SupportedCultures supplies each item's value and row 1 its display text, with one
    ''' item per column. With no culture array, a single en-GB entry is added and selected.
    ''' </summary>
    Private Sub SetCultureCombo()
        Dim ddl As talvilixDropDownList
        With Me

            ddl = .ddlCulture
            If talvilixAppVars.ThisApp.SupportedCultures IsNot Nothing Then
                For i As Byte = 0 To talvilixAppVars.ThisApp.SupportedCultures.GetUpperBound(1)
                    ddl.Items.Add(talvilixAppVars.ThisApp.SupportedCultures(0, i), talvilixAppVars.ThisApp.SupportedCultures(1, i))
                Next i

                ddl.Value = talvilixAppVars.ThisApp.Culture
            Else
                ddl.Items.Add("en-GB", "English")
                ddl.Value = "en-GB"
            End If

        End With
    End Sub

    Private Sub ddlCulture_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlCulture.ValueChanged

        ' Only a real change updates ThisApp.Culture, refreshes its UI strings and reruns
        ' SetTexts; selecting the value that is already current, as SetCultureCombo does from the
        ' culture list, changes nothing.
        If talvilixAppVars.ThisApp.Culture <> Me.ddlCulture.Value Then
            With talvilixAppVars.ThisApp
                .Culture = Me.ddlCulture.Value
                .UpdateUiStrings()
            End With
            Me.SetTexts()

        End If

    End Sub

    Private Sub CompanyNotConfigured()
        ' Shown modally and disposed explicitly, because a form shown with ShowDialog is not
        ' disposed when it closes.
        Dim frm As New talvilixConfigurePrompt()
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub hplConnSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hplConnSettings.LinkClicked
        talvilixAppVars.ThisApp.OpenConnectionSettings()
    End Sub

    Private Sub talvilixLogin_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        talvilixAppVars.ThisApp.LoadHelpPage("Desktop_Program", False)
        ' Cancelling stops the default help handling, so the title bar help button only opens the
        ' help page.
        e.Cancel = True
    End Sub

    Private Sub hplForgottenPassword_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hplForgottenPassword.LinkClicked

        ' Needs the same fields as a login except the password; the error text names the company
        ' code only when no override is set. After confirmation, the service resets the password
        ' for the company and user code, and either outcome is reported in a message.
        Dim companyCode As String = String.Empty
        Dim missingFields As Boolean = False

        If talvilixAppVars.ThisApp.IsMultiCompany Then
            companyCode = Me._txtCompanyCode.Text
        End If

        If talvilixAppVars.ThisApp.IsMultiCompany AndAlso companyCode = "" Then
            missingFields = True
        End If

        If Me._txtUserName.Text = "" Then
            missingFields = True
        End If

        If missingFields Then
            briteZoGeneral.ShowError(
            "Please enter your " &
            IIf(talvilixAppVars.ThisApp.CompanyCodeOverride = "", "Company Code and ", "") &
            "User Code to reset the password.")
            Return
        End If

        Dim resetPassword As MsgBoxResult =
            briteZoGeneral.talvilixMsg(
            "The system will now reset your password and send an email with further instructions." & vbCrLf & vbCrLf &
            "Do you want to proceed?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Password Reset",
            MessageBoxDefaultButton.Button1)

        If resetPassword = MsgBoxResult.No Then
            Return
        End If

        If Not fenmeVex.talvilixWs.ForgottenPassword_External(companyCode, Me._txtUserName.Text,
                                                          talvilixAppVars.ThisApp.IsMultiCompany) Then

            briteZoGeneral.ShowError(
                "An error occurred while resetting your password. Please contact your administrator for " &
                "assistance.")

            Return
        End If

        briteZoGeneral.talvilixMsg(
            "Your password has been successfully reset and an email has been sent to the address stored on " &
            "the system. Please open the email and follow any further instructions provided.",
            MessageBoxButtons.OK,
            MessageBoxIcon.Information,
            "Password Reset",
            MessageBoxDefaultButton.Button1)
    End Sub

    Private Sub talvilixLogin_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Turns off always-on-top once the form is visible and activates it so it takes keyboard
        ' focus.
        Me.TopMost = False
        Me.Activate()
    End Sub
End Class
End Namespace
