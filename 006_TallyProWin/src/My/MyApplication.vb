Imports System.Threading
Imports System.Runtime.ExceptionServices
Imports drabeRia

Namespace My
    Partial Friend Class MyApplication

        'used to control error handling in this class
        Private Shared _RaygunClient As cslRaygunClient = New cslRaygunClient

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' Multiple copies can run at once.
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            ' This form is only here because the framework needs a main form. The Startup handler
            ' cancels before it is ever shown.
            Me.MainForm = My.Forms.DummyLoad
        End Sub

        ''' <summary>
        ''' Startup always cancels the framework's own run, so DummyLoad never shows. Only
        ''' briteZoApp.Run decides whether the real main form opens, and if it returns False the app
        ''' exits without reporting an error.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup


            'always cancel the default
            e.Cancel = True

            'application object has logic to determine if the app is actually up
            'allowing us to setup the form or not
            If briteZo.briteZoApp.Run(Nothing, Nothing, Nothing) Then

                'install the error handlers
                If System.Diagnostics.Debugger.IsAttached() Then
                    ' This is attached only under a debugger, and while attached the handler below
                    ' only writes to Debug output. It never sends to Raygun.
                    AddHandler AppDomain.CurrentDomain.FirstChanceException, AddressOf CurrentDomain_FirstChanceException
                End If

                ' These are attached only after a successful briteZoApp.Run, so exceptions raised
                ' before this point are not reported.
                AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
                AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

                'launch the default form and run
                System.Windows.Forms.Application.Run(briteZo.talvilixAppVars.MainFormRef)
            Else
                'do nothing - we will just exit gracefully
            End If

        End Sub

        Private Shared Sub CurrentDomain_FirstChanceException(sender As Object, e As FirstChanceExceptionEventArgs)

            ' This fires for every thrown exception, handled or not, so the handler must not let
            ' anything escape. The empty Catch swallows any failure in the logging itself.
            Try

                'this event is raised whenevert an exception is thrown, even if its handled.
                'if this gets thrown lots of times that you have handled you can skew application counters

                If e.Exception.GetType() Is GetType(IO.FileNotFoundException) Then
                    'cant think why it would be dangerous to ignore the exception

                    Return
                End If

                Debug.WriteLine($"{ e.Exception.GetBaseException().GetType().Name } FirstChanceException event raised in { e.Exception.TargetSite.Name }: { e.Exception.Message + Environment.NewLine + e.Exception.StackTrace }")

                'Log to raygun, but not when we are debugging
                If Not System.Diagnostics.Debugger.IsAttached Then
                    _RaygunClient.Send(e.Exception, GetTagsForRaygunReport)
                End If


            Catch
                'do nothing
            End Try


        End Sub

        Private Shared Sub CurrentDomain_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs)

            'Unhandled exception
            ''NB This only works in debug mode. In the compiled vesion we just get a messagebox, although we can log those

            'Log to raygun, but not when we are debugging
            If Not System.Diagnostics.Debugger.IsAttached Then
                _RaygunClient.Send(e.ExceptionObject, GetTagsForRaygunReport)
            End If

        End Sub

        Friend Shared Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)

            'We have received an exception in an UI thread

            'Log to raygun, but not when we are debugging
            If Not System.Diagnostics.Debugger.IsAttached Then
                _RaygunClient.Send(e.Exception, GetTagsForRaygunReport)
            End If

        End Sub

        ''' <summary>
        ''' A new list is built on every call, so the tags come back the same each time.
        ''' </summary>
        Private Shared Function GetTagsForRaygunReport() As IList(Of String)

            Dim oTags As IList(Of String)

            oTags = New List(Of String) From {"Product=TallyPro"}

            Return oTags

        End Function

        ''' <summary>
        ''' The message is shown for every ProtocolError status, not only expired sessions. Other
        ''' exceptions get no action here.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

            'This handles anything that hasnt been handled elsewhere

            'Any unhandled exceptions iffy that they shouldnt happen are picked up by FirstChanceException handler anyway
            'and this just deals with exceptions we want to kick out

            If TypeOf e.Exception Is System.Net.WebException AndAlso CType(e.Exception, System.Net.WebException).Status = Net.WebExceptionStatus.ProtocolError Then
                'Just for the moment, we are getting some users logging in with an expired or invalid token ID, and so getting
                'a 401 ProtocolError from the WebClient, because the eTAPI connector isnt handling it properly, and sculling on out.
                'Try to handle so users can at least close the app properly.
                'But this should handle those opening stale copies of TP on restart, or users who are logged in on multiple PCs
                MessageBox.Show("Your User Session could not be established, or may have expired. Please exit the application and log in again.", "Authentication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Sub

    End Class
End Namespace
