Imports System.IO

Namespace briteZoForms
''' <summary>
''' Tells the user that a newer version exists, showing the current, minimum and latest version
''' numbers, and lets them download and start the installer. The caller sets the version properties
''' and flags before the form loads, and Build then fills the labels from them. Clicking Install
''' fetches the installer bytes from the web service, clears and reuses the update temp folder,
''' writes the file there and launches it. The caller reads UserIsUpdating, UserClickedInstall and
''' Errors after the form closes. Closing without clicking Install leaves Errors set to True.
''' </summary>
Public Class talvilixNewVersionMessage

    Private Const NOT_MET_MINIMUM_VERSION_PROMPT As String = "A newer version of the application is available. As this is a required upgrade you cannot load the application without updating. You are currently on version {0}. Please click on the 'Install' button below to download and install version {1}."
    Private Const NOT_MET_LATEST_VERSION_PROMPT As String = "A newer version of the application is available. You are currently on version {0}, but you can optionally download and install version {1} by clicking on the 'Install' button below."
    Private Const PERMISSIONS_TEST_FILE_TEXT As String = "This is a test to verify if the user has the permissions to update their machine. It should have been automatically deleted."
    Private Const INSUFFICIENT_PERMISSIONS_ERROR As String = "You do not have sufficient permissions to perform an update. Please log in as an Administrator and retry."

    Public Property CurrentVersionNumber As String
    Public Property MinimumVersionNumber As String
    Public Property LatestVersionNumber As String
    Public Property CurrentVersionLowerThanMinimum As Boolean
    Public Property FullUpdateRequired As Boolean
    Public Property UserIsUpdating As Boolean
    Public Property Errors As Boolean
    ''' <summary>
    ''' Read-only to callers; only the Install click sets it, through the backing field
    ''' _UserClickedInstall.
    ''' </summary>
    Public ReadOnly Property UserClickedInstall As Boolean

    ''' <summary>
    ''' Any close that does not come from clicking Install counts as an error for the caller,
    ''' whatever the reason for closing.
    ''' </summary>
    Private Sub talvilixNewVersionMessage_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not _UserClickedInstall Then
            Errors = True
        End If
    End Sub

    Private Sub talvilixNewVersionMessage_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Build()
    End Sub

    Private Sub Build()
        ' Both templates put the current version in {0} and the latest in {1}, so even the
        ' required-upgrade prompt names the latest version, not the minimum.
        lblPrompt.Text = String.Format(If(CurrentVersionLowerThanMinimum, NOT_MET_MINIMUM_VERSION_PROMPT, NOT_MET_LATEST_VERSION_PROMPT), CurrentVersionNumber, LatestVersionNumber)

        lblCurrentVersion.Text = CurrentVersionNumber
        lblMinimumVersion.Text = MinimumVersionNumber
        lblLatestVersion.Text = LatestVersionNumber
        lblStatus.Text = If(CurrentVersionLowerThanMinimum, "Update Required", "Update Optional")
        If CurrentVersionLowerThanMinimum Then lblStatus.Appearance.ForeColor = Color.Red
    End Sub

    Private Sub btnInstall_Click(sender As System.Object, e As System.EventArgs) Handles btnInstall.Click
        _UserClickedInstall = True
        DownloadNewVersion()
    End Sub

    Private Sub DownloadNewVersion()
        ' Errors is reset so a retry after a failed attempt starts clean. Every failure path below
        ' sets it again and leaves the form open for another try.
        Errors = False

        'UI Status
        lblStatus.Appearance.ForeColor = Color.Black
        lblStatus.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
        lblStatus.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
        ' The download runs synchronously on the UI thread, so this status has to be painted
        ' before the web call blocks.
        UpdateStatus("Downloading installer...")

        'Cursor status
        Cursor.Current = Cursors.AppStarting

        'Download installer from web service
        Dim installerFileContent As Byte() = Nothing

        Dim installerFileExtension As String = ""
        Try
            ' installerFileExtension starts empty, so the check below passes only if this call
            ' fills it in.
            installerFileContent = fenmeVex.talvilixWs.GetUpdateInstaller(FullUpdateRequired, installerFileExtension, Errors)
        Catch ex As Exception
            Errors = True
        End Try
        If Errors Then
            briteZoGeneral.ShowError("Error downloading install package.")
            Exit Sub
        End If

        ' The extension must be non-empty and begin with a dot. For example, ".exe" produces the
        ' saved file name "Update.exe".
        If installerFileExtension = "" Or Not installerFileExtension.StartsWith(".") Then
            briteZoGeneral.ShowError("Error detecting install package file type.")
            Exit Sub
        End If

        'Create the temp directory or clear it if content exists
        Dim updateTempFolder As String = talvilixAppVars.ThisApp.UpdateTemporaryFileFolder
        Try
            If Not Directory.Exists(updateTempFolder) Then
                Directory.CreateDirectory(updateTempFolder)
            End If
        Catch ex As Exception
            briteZoGeneral.ShowError("Error creating local update folder.")
            Errors = True : Exit Sub
        End Try
        Try
            ' Only files are removed, so subfolders stay. This leaves a single installer named
            ' "Update" plus the extension.
            For Each fileDelete As String In Directory.GetFiles(updateTempFolder)
                File.Delete(fileDelete)
            Next
        Catch ex As Exception
            briteZoGeneral.ShowError("Error clearing local update folder.")
            Errors = True : Exit Sub
        End Try

        'Save the install package file
        Dim fullLocalInstallPackageFilePath As String = Path.Combine(updateTempFolder, "Update" & installerFileExtension)
        Try
            File.WriteAllBytes(fullLocalInstallPackageFilePath, installerFileContent)
        Catch ex As Exception
            briteZoGeneral.ShowError("Error saving install package to disk.")
            Errors = True : Exit Sub
        End Try

        'Start the installer
        Try
            ' Starting the file by its path opens it with the program associated with its
            ' extension.
            Process.Start(fullLocalInstallPackageFilePath)
            UserIsUpdating = True
            ' Because _UserClickedInstall is already True, FormClosing leaves Errors at False on
            ' this path.
            Me.Close()
        Catch ex As Exception
            briteZoGeneral.ShowError("Error loading file updater application.")
            Errors = True : Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the name against the current working directory and returns the product version as
    ''' major.minor.build, for example "2.5.1". It returns an empty string if the file is missing or
    ''' any exception occurs.
    ''' </summary>
    Private Function GetCurrentFileVersion(ByVal fileName As String) As String
        Try
            Dim fullFileName = System.IO.Path.Combine(System.Environment.CurrentDirectory, fileName)
            If Not File.Exists(fullFileName) Then Return String.Empty
            Dim fileInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(fullFileName)
            Return String.Format("{0}.{1}.{2}", fileInfo.ProductMajorPart, fileInfo.ProductMinorPart, fileInfo.ProductBuildPart)
        Catch
            Return String.Empty
        End Try
    End Function

#Region " UI Interface "

    ''' <summary>
    ''' Forces the label and form to repaint at once, because the synchronous work that follows
    ''' keeps the UI thread from repainting.
    ''' </summary>
    Private Sub UpdateStatus(ByVal text As String)
        lblStatus.Text = text
        lblStatus.Refresh()
        Me.Refresh()
    End Sub

#End Region

End Class
End Namespace
