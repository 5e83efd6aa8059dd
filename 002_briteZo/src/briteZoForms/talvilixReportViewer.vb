' Shows a server report in a report viewer, using the report instance and parameter hashtable
' assigned before the form loads. On load it sets the header and builds the parameter array, which
' always starts with the user's company number. It then points the viewer at the report server
' path and refreshes it.
Imports Microsoft.Reporting.WinForms
Imports fenmeVex

Namespace briteZoForms
Public Class talvilixReportViewer
    Inherits talvilixChildForm

#Region " Properties "

    Private _ReportInst As talvilixReport
    Public Property ReportInst() As talvilixReport
        Get
            Return _ReportInst
        End Get
        Set(ByVal value As talvilixReport)
            _ReportInst = value
        End Set
    End Property

    Private _Params As Hashtable
    Public Property Parameters() As Hashtable
        Get
            Return _Params
        End Get
        Set(ByVal value As Hashtable)
            _Params = value
        End Set
    End Property

#End Region

#Region " Load / Build "
    Private Sub talvilixReportViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Header = "{Rep} : " & _ReportInst.Name
        LoadReport()

    End Sub
#End Region

#Region " Report Params "
    Private Sub LoadReport()
        Const cIntCompanyParams As Byte = 1
        Dim p() As ReportParameter
        If _Params Is Nothing Then
            ' The array holds one slot more than the hashtable: slot 0 takes the company parameter
            ' and the entries fill 1 to n, so three entries give four parameters.
            ReDim p(0)
        Else
            ReDim p(_Params.Count)
        End If

        p(0) = New Microsoft.Reporting.WinForms.ReportParameter("talvilix_Company", talvilixAppVars.ThisApp.CurrentUser.CompanyNumber, False)
        If _Params IsNot Nothing Then

            Dim i As Byte = cIntCompanyParams
            For Each Param As DictionaryEntry In _Params
                ' Every parameter is created hidden from the viewer's prompt area, and hashtable
                ' order does not matter because each value is matched by name.
                p(i) = New Microsoft.Reporting.WinForms.ReportParameter(Param.Key.ToString, Param.Value.ToString, False)
                i += 1
            Next
        End If

        Try
            With rptViewer.ServerReport

                ' Server URL, path and credentials are set before SetParameters so the server
                ' report can be located. Any failure is shown in an error box titled with the
                ' report name.
                .ReportServerUrl = New Uri(talvilixAppVars.ThisApp.ReportServerUrl)
                .ReportPath = "/" & talvilixAppVars.ThisApp.ProgramCode & "/" & _ReportInst.ServerReportName
                .ReportServerCredentials.NetworkCredentials = talvilixAppVars.ThisApp.GetReportServerCredentials

                .SetParameters(p)
                rptViewer.RefreshReport()
            End With
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, _ReportInst.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    Private _FirstRender As Boolean = True
    Private Sub rptViewer_RenderingComplete(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.RenderingCompleteEventArgs) Handles rptViewer.RenderingComplete

    End Sub
End Class
End Namespace
