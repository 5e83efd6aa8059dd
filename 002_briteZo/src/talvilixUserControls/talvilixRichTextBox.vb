' A rich text editor whose Text is exchanged as HTML. Reading Text exports the current document,
' and writing it imports the HTML as a new document. Layout setup fixes a tall box that does not
' autosize and uses Calibri as its font. The hidden Enabled property maps onto IsReadOnly.
Imports Telerik.WinForms.Documents.Model
Imports Telerik.WinForms.Documents.FormatProviders.Html
Namespace talvilixUserControls

  Public Class talvilixRichTextBox
    Inherits Telerik.WinControls.UI.RadRichTextEditor

    Public Sub New()
      MyBase.New()
    End Sub

    Private _MultiLineNormal As Boolean

    <System.ComponentModel.Category("TALVILIX")> _
    Public Property MultiLineNormal() As Boolean
      Get
        Return _MultiLineNormal
      End Get
      Set(ByVal value As Boolean)
        _MultiLineNormal = value
        SetMultiLine()
      End Set
    End Property

    Public Overrides Property Text() As String
      Get
        Dim doc As RadDocument = Document
        Dim provider As HtmlFormatProvider = New HtmlFormatProvider()
        ' Images are written inline as Base64 data in their src attributes, so the returned HTML
        ' does not point to separate image files.
        provider.ExportSettings.ImageExportMode = ImageExportMode.Base64EncodedSrc

        Return provider.[Export](doc)
      End Get
      Set(value As String)

        Dim html As String = value
        Dim provider As HtmlFormatProvider = New HtmlFormatProvider()
        ' The whole document is replaced rather than merged with the previous content.
        Document = provider.Import(html)

      End Set
    End Property

    Private _Enabled As Boolean = True
    ''' <summary>
    ''' Overloads hides the base Enabled. Through this type the value is stored in _Enabled and a
    ''' disabled box is made read-only, so its text can still be scrolled and read.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
      Get
        Return _Enabled
      End Get
      Set(value As Boolean)
        _Enabled = value
        IsReadOnly = Not value
      End Set
    End Property


    Protected Overrides Sub InitLayout()
      MyBase.InitLayout()
      SetStaticProperties()
    End Sub
    Private Sub SetStaticProperties()
      Me.AcceptsReturn = True
      AutoSize = False
      ' The fixed height of 500 holds because AutoSize is turned off on the line before.
      Me.Height = 500
      RichTextBoxElement.ChangeFontFamily(New Telerik.WinControls.RichTextEditor.UI.FontFamily("Calibri"))

      DocumentInheritsDefaultStyleSettings = True


    End Sub

    Private Sub SetMultiLine()
    End Sub


  End Class

End Namespace
