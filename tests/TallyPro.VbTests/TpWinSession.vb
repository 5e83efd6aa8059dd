Imports briteZo
Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' A TallyProWin session behind the licence check, as LoggedInSession, but with the app object set
''' up as TallyProWin's own start does (briteZoApp.Run(Nothing, Nothing, Nothing) from TallyProWin.exe):
''' the entry assembly is TallyProWin, so the framework finds its EventOverride and OpenForm/GetFormRef
''' find TallyProWin.WinForms.* forms; TallyPro's after-login hooks run; the main window is created.
''' </summary>
Friend NotInheritable Class TpWinSession
    Inherits LoggedInSession

    Public Sub New()
        ' Run(Nothing, Nothing, Nothing) from TallyProWin.exe: the entry assembly the framework caches is TallyProWin.
        MyBase.New(GetType(TallyProWin.EventOverride).Assembly)
        ' Start's last step: the main window.
        talvilixAppVars.MainFormRef = New talvilixMain
    End Sub

    ''' <summary>The main window as briteZoApp.Start creates it (not yet shown).</summary>
    Public ReadOnly Property Main As talvilixMain
        Get
            Return talvilixAppVars.MainFormRef
        End Get
    End Property

    ''' <summary>TallyProWin's AppVars.ThisTpApp, set by its AfterFullConfigurationDataRetrieved.</summary>
    Public ReadOnly Property TpWinApp As TallyProWin.TpWinApp
        Get
            Return CType(GetType(TallyProWin.TpWinApp).Assembly.GetType("TallyProWin.AppVars").GetField("ThisTpApp").GetValue(Nothing), TallyProWin.TpWinApp)
        End Get
    End Property

    ''' <summary>Opens a form by class name as the program does (TallyProWin.WinForms.* first), as an MDI child of the main window.</summary>
    Public Function OpenForm(formName As String, Optional parameter As String = "") As Form
        Dim f As Form = Nothing
        Assert.True(App.OpenForm(formName, False, False, True, Main, f, False, parameter))
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The data channel (talvilixWsHelper) for arranging rows.</summary>
    Public Sub Execute(sql As String)
        Assert.True(fenmeVex.talvilixWsHelper.ExecuteSqlStatement(sql))
    End Sub

    Public Function Scalar(sql As String) As Object
        Return fenmeVex.talvilixWsHelper.GetScalarValue(sql)
    End Function

    Public Overrides Sub Dispose()
        TpWinApp?.StopAutoSaveTimer()
        MyBase.Dispose()
        fenmeVex.talvilixAppVars.EntryAssembly = Nothing
        TallyProCommon.Classes.AppVars.ThisTpApp = Nothing
        ' The journal's recorded 'Posting For' employee lives as long as the program; each session starts with none.
        TallyProWin.AppVars.PostingForBeforeJournalOpen = 0
    End Sub
End Class
