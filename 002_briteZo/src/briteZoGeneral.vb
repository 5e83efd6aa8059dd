' Shared helpers for showing messages and errors to the user. The ShowError, ShowSystemError and
' ShowConnectionError overloads all end in ShowError taking a talvilixErrorCollection, which opens
' a talvilixErrorBox unless BlockAllErrorMessages is set. Named entries in the shared
' ErrorMessageBlocks list let a caller suppress an upcoming error. Overloads that take a block
' name check it first and, by default, consume it. talvilixMsg wraps MessageBox and translates the
' text through ThisApp when ThisApp is set. The app-structure helpers build text describing
' misconfigured objects and pass it to ShowAppStructureError.
Imports fenmeVex
Imports briteZo.briteZoForms

Public Module briteZoGeneral

#Region " ErrorMessageBlock "
    ''' <summary>
    ''' Global switch read only by the collection overload of ShowError; ShowErrorDialog and
    ''' talvilixMsg do not consult it.
    ''' </summary>
    Public Property BlockAllErrorMessages As Boolean = False
    ''' <summary>
    ''' Created lazily on the first add and Nothing until then, so every reader tests for Nothing
    ''' before using it.
    ''' </summary>
    Public ErrorMessageBlocks As List(Of String)
    Public Sub AddErrorMessageBlock(name As String)
        If IsNothing(ErrorMessageBlocks) Then
            ErrorMessageBlocks = New List(Of String)
        End If
        ' Duplicate names are skipped, so a single Remove clears a block completely.
        If Not ErrorMessageBlocks.Contains(name) Then
            ErrorMessageBlocks.Add(name)
        End If
    End Sub
    Public Sub RemoveErrorMessageBlock(name As String)
        If Not IsNothing(ErrorMessageBlocks) Then
            If ErrorMessageBlocks.Contains(name) Then
                ErrorMessageBlocks.Remove(name)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This form consumes the block: a True result also removes the name, so one added block
    ''' suppresses exactly one message.
    ''' </summary>
    Public Function HasErrorMessageBlock(name As String)
        Return HasErrorMessageBlock(name, False)
    End Function
    ''' <summary>
    ''' Example: after AddErrorMessageBlock("Save"), HasErrorMessageBlock("Save") returns True and
    ''' removes it, and a second call returns False; with persistBlock True the name stays and keeps
    ''' returning True.
    ''' </summary>
    Public Function HasErrorMessageBlock(name As String, persistBlock As Boolean)
        If IsNothing(ErrorMessageBlocks) Then Return False
        If ErrorMessageBlocks.Contains(name) Then
            If Not persistBlock Then ErrorMessageBlocks.Remove(name)
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " talvilixMsg "
    Public Function talvilixMsg(Text As String, Optional Buttons As MessageBoxButtons = MessageBoxButtons.OK,
                           Optional Icon As MessageBoxIcon = MessageBoxIcon.Information, Optional Title As String = "", Optional DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        ' An empty title falls back to the app name; when ThisApp is Nothing the text is shown
        ' untranslated and the title stays empty.
        If Title = "" AndAlso Not ThisApp Is Nothing Then Title = ThisApp.Name
        Return MessageBox.Show(If(ThisApp Is Nothing, Text, ThisApp.TranslateText(Text)) & "   ", Title, Buttons, Icon, DefaultButton)
    End Function
    ' The csl name TallyProWin uses.
    Public Function cslMsg(Text As String, Optional Buttons As MessageBoxButtons = MessageBoxButtons.OK,
                           Optional Icon As MessageBoxIcon = MessageBoxIcon.Information, Optional Title As String = "", Optional DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        Return talvilixMsg(Text, Buttons, Icon, Title, DefaultButton)
    End Function
#End Region

#Region " ShowError "
    ''' <summary>
    ''' The block-aware overloads delegate to the plain ones only when no matching block is found.
    ''' That check runs before BlockAllErrorMessages is read, so a one-shot block is consumed even
    ''' while all messages are globally suppressed.
    ''' </summary>
    Public Sub ShowError(Message As String, CheckErrorMessageBlock As String, PersistBlockIfFound As Boolean)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock, PersistBlockIfFound) Then ShowError(Message)
    End Sub
    Public Sub ShowError(Message As String, CheckErrorMessageBlock As String)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock) Then ShowError(Message)
    End Sub
    Public Sub ShowError(Message As String)
        ' Wrapping a single message in a collection routes it through the same box and global
        ' switch as multi-message errors.
        Dim errors As New talvilixErrorCollection
        errors.Add(Message)
        ShowError(errors)
    End Sub
    Public Sub ShowError(Message As talvilixErrorMsg, CheckErrorMessageBlock As String, PersistBlockIfFound As Boolean)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock, PersistBlockIfFound) Then ShowError(Message)
    End Sub
    Public Sub ShowError(Message As talvilixErrorMsg, CheckErrorMessageBlock As String)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock) Then ShowError(Message)
    End Sub
    Public Sub ShowError(Message As talvilixErrorMsg)
        Dim errors As New talvilixErrorCollection
        ' The structured message is flattened to its string form before being added, matching the
        ' string overload.
        errors.Add(Message.ToString())
        ShowError(errors)
    End Sub

    Public Sub ShowSystemError()
        ShowSystemError("")
    End Sub
    Public Sub ShowSystemError(Optional Source As String = "", Optional CheckErrorMessageBlock As String = "", Optional PersistBlockIfFound As Boolean = False)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock, PersistBlockIfFound) Then ShowSystemError(Source)
    End Sub
    Public Sub ShowSystemError(Optional Source As String = "")
        Dim errors As New talvilixErrorCollection
        errors.Add(talvilixErrorMsg.GeneralSystem(Source))
        ShowError(errors)
    End Sub
    Public Sub ShowConnectionError(Optional Source As String = "")
        Dim errors As New talvilixErrorCollection
        errors.Add(talvilixErrorMsg.SyncConnection(Source))
        ShowError(errors)
    End Sub

    Public Sub ShowError(Messages As talvilixErrorCollection, CheckErrorMessageBlock As String, PersistBlockIfFound As Boolean)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock, PersistBlockIfFound) Then ShowError(Messages)
    End Sub
    Public Sub ShowError(Messages As talvilixErrorCollection, CheckErrorMessageBlock As String)
        If Not HasErrorMessageBlock(CheckErrorMessageBlock) Then ShowError(Messages)
    End Sub
    Public Sub ShowError(Messages As talvilixErrorCollection)
        ' When suppressed, nothing is created; otherwise the box is disposed as soon as Open
        ' returns.
        If Not BlockAllErrorMessages Then
            Dim EB = New talvilixErrorBox
            EB.Message = Messages.ToString
            EB.Open()
            EB.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Unlike ShowError, this ignores BlockAllErrorMessages; DialogResult is read before Dispose
    ''' and returned to the caller.
    ''' </summary>
    Public Function ShowErrorDialog(Messages As talvilixErrorCollection) As DialogResult
        Dim ED = New talvilixErrorDialog
        ED.Message = Messages.ToString
        ED.Open()
        Dim result As DialogResult = ED.DialogResult
        ED.Dispose()
        Return result
    End Function
    Public Function ShowErrorDialog(Message As String) As DialogResult
        Dim ED = New talvilixErrorDialog
        ED.Message = Message
        ED.Open()
        Dim result As DialogResult = ED.DialogResult
        ED.Dispose()
        Return result
    End Function

    Public Sub ShowAppStructureError(message As String)
    End Sub

    Public Sub SuggestErrorInDebug(message As String)
    End Sub

    Public Sub ShowAppStructureMissingObjectError(objectType As String, objectID As String)
        ShowAppStructureMissingObjectError(objectType, objectID, Nothing, Nothing)
    End Sub
    Public Sub ShowAppStructureMissingObjectError(objectType As String, objectID As String, targetType As String, targetID As String)
        ' Example: ("DataView", "D1", "Form", "F2") yields "Unable to locate DataView with ID:
        ' 'D1', for use by Form with ID: F2". The suffix appears only when both target values are
        ' non-blank, so the two-argument overload, which passes Nothing, never adds it.
        Dim errText As String = "Unable to locate " & objectType & " with ID: '" & objectID & "'"
        If Not String.IsNullOrWhiteSpace(targetType) AndAlso Not String.IsNullOrWhiteSpace(targetID) Then
            errText &= ", for use by " & targetType & " with ID: " & targetID
        End If
        ShowAppStructureError(errText)
    End Sub

    Public Sub ShowAppStructureMissingColumnError(dataViewName As String, expectedColumn As String, reasonExpected As AppStructureDataViewColumnRequiredReason)
        ' "N/A" remains when reasonExpected matches neither enum member.
        Dim reason As String = "N/A"
        Select Case reasonExpected
            Case AppStructureDataViewColumnRequiredReason.KeyFieldOrDisplayField
                reason = "This column is specified as either the KeyField or DisplayField for this DataView, and therefore must be included in the list of columns"
            Case AppStructureDataViewColumnRequiredReason.RequiredForLinkData
                reason = "This column is specified as the LinkTestDataColumn for one or more other columns in this DataView, and therefore must be included in the list of columns"
        End Select
        ShowAppStructureError("DataView '" & dataViewName & "' is required to include column: '" & expectedColumn & "'. " & vbCrLf & vbCrLf &
                              "Reason: " & reason)
    End Sub
    Public Enum AppStructureDataViewColumnRequiredReason
        KeyFieldOrDisplayField
        RequiredForLinkData
    End Enum

    Public Sub ShowAppStructureMissingChildFormContainerError(contentType As String, contentID As String)
        ShowAppStructureError("Unable to locate containing ChildForm for ContentType: " & contentType & ", and ContentID: " & contentID)
    End Sub
    Public Sub ShowAppStructureMissingCategory(objectType As String)
        ShowAppStructureError("There are no objects of type '" & objectType & "' defined.")
    End Sub
    Public Sub ShowAppStuctureMissingPreset(objectType As String, presetTarget As String)
        ' The text names the missing preset and tells the reader to add an object of that type
        ' with the matching PresetType.
        ShowAppStructureError("No preset found for type: '" & objectType & "' for target: '" & presetTarget & "'. To fix this add a " & objectType & " and set the 'PresetType' to the required value")
    End Sub

#End Region

End Module
