/*
 * Stores and fetches company-scoped document records, each a row of metadata plus a binary content
 * blob, with one path through a web service and one through SQL run directly on the database. Each
 * instance method switches on cslAppVars.CalledFrom: the web-service branch serialises this object
 * with ToXml and passes it to TpWs, and the direct branch builds SQL limited to dc.CompanyNumber
 * and Id. Metadata and content load separately, through GetData and GetDocument, and ViewDocument
 * calls them in that order. New IDs come from the highest existing ID per company plus one, or
 * from dc.GetNextNumber when cloning.
 */
#region Namespaces...

using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using fenmeVex;
using static fenmeVex.cslEnum;
using Tools;
using Tools.DataIO;
using TXTextControl;
using TallyProCommon.Classes;
using TallyProCommon.TpServer;

#endregion

namespace TallyProCommon
{
  public partial class Document : cslBoBase
  {
    #region Variables...

    private string _categoryName;

    #endregion

    #region GetData...

    /// <summary>
    /// Returns false on a lookup error or when the web service gives back no record; the direct
    /// path returns true with RecordFound left unset when no row matches. A CalledFrom value with
    /// no case here also returns true without loading anything.
    /// </summary>
    public new bool GetData()
    {
      var errors = false;

      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          var serialisedDoc = TpWs.GetDocument(Id, ref errors);
          if (errors)
            return false;
          if (string.IsNullOrEmpty(serialisedDoc))
            return false;
          var doc = FromXml(serialisedDoc);
          if (!doc.RecordFound)
            return false;
          // CopyObject takes a ref object, so this is boxed into a local so the deserialised
          // values can be copied onto the current instance.
          var thisObj = (object)this;
          CslGeneral.CopyObject(doc, ref thisObj);
          return true;

        case CallOriginEnum.ClientAppCalledDirect:
          // ISNULL maps a NULL DocumentType to 0 so the cast to StreamType below always gets an
          // integer.
          var selectString = string.Format("SELECT TOP 1 Code, ObjectCode, Date, Author, FileName, Title, " +
                                           "ISNULL(DocumentType, 0) As DocType, Category " +
                                           "FROM Documents " +
                                           "WHERE csl_Company = {0} " +
                                           "AND ID = {1}", dc.CompanyNumber, Id);
          var dataRow = dc.GetNameValueHashtable(selectString, ref errors);
          if (errors)
            return false;
          if (dataRow == null)
            return true;
          RecordFound = true;
          AppObject = Convert.ToString(dataRow["Code"]);
          ObjectCode = Convert.ToString(dataRow["ObjectCode"]);
          DocDate = Convert.ToDateTime(dataRow["Date"]);
          Author = Convert.ToString(dataRow["Author"]);
          Title = Convert.ToString(dataRow["Title"]);
          FileName = Convert.ToString(dataRow["FileName"]);
          DocumentType = (StreamType)Convert.ToInt32(dataRow["DocType"]);
          Category = Convert.ToInt32(dataRow["Category"]);
          break;
      }

      return true;
    }

    private byte[] GetDocument()
    {
      var errors = false;
      return GetDocument(ref errors);
    }

    /// <summary>
    /// Returns only the content blob, or null when the column is DBNull or the call origin has no
    /// case here; errors reports failure to the caller.
    /// </summary>
    public byte[] GetDocument(ref bool errors)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.GetDocumentContent(ToXml(), ref errors);

        case CallOriginEnum.ClientAppCalledDirect:
          var selectString = "SELECT DocumentContent FROM Documents WHERE csl_Company = " + dc.CompanyNumber + " AND ID = " + Id.ToString();
          var dbValue = dc.GetScalarValue(selectString, ref errors);
          return !Convert.IsDBNull(dbValue) ? (byte[])dbValue : null;
      }

      return null;
    }

    #endregion

    #region Add/Clone...

    public bool AddStandardDocument(byte type, string appObject, string docName, string fileName, byte[] documentContent)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.AddStandardDocument(ToXml(), type, appObject, docName, fileName, documentContent);

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          // The new ID is the company's highest StandardDocuments ID plus one, or 1 when it has
          // none: with a highest ID of 41 the row gets 42. The content goes in as the @Doc Image
          // parameter instead of being put into the SQL text.
          DbCommand dbcmd = new SqlCommand("DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM StandardDocuments WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
            "INSERT INTO StandardDocuments (csl_Company, ID, Type, AppObject, Name, FileName, DocumentContent) VALUES (" +
            dc.CompanyNumber + ", @Id, " + type.ToString() + ", " + CslData.MakeStr(appObject) + ", " + CslData.MakeStr(docName) +
            ", " + CslData.MakeStr(fileName) + ", @Doc)");
          dbcmd.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
          dbcmd.Parameters["@Doc"].Value = documentContent;
          dc.ExecuteCommand(ref dbcmd, ref errors);
          return !errors;
      }

      return false;
    }

    public bool AddDocument(byte[] documentContent)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.AddDocument(ToXml(), documentContent);

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          DbCommand dbcmd = new SqlCommand(BuildAddDocumentString());
          dbcmd.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
          dbcmd.Parameters["@Doc"].Value = documentContent;
          dc.ExecuteCommand(ref dbcmd, ref errors);
          return !errors;
      }

      return false;
    }

    private string BuildAddDocumentString()
    {
      //  No file name provided, assign one depending on the carrier type...
      if (string.IsNullOrEmpty(FileName))
      {
        switch (DocumentType)
        {
          case StreamType.AdobePDF:
            FileName = "Temp.pdf";
            break;
          case StreamType.HTMLFormat:
            FileName = "Temp.htm";
            break;
          case StreamType.PlainText:
          case StreamType.UnicodePlainText:
            FileName = "Temp.txt";
            break;
          case StreamType.RichTextFormat:
            FileName = "Temp.rtf";
            break;
          case StreamType.XMLFormat:
            FileName = "Temp.xml";
            break;
          case StreamType.WordprocessingML:
            FileName = "Temp.docx";
            break;
          default:
            FileName = "Temp.doc";
            break;
        }
      }

      return "DECLARE @Id int; SET @Id = ISNULL((SELECT TOP 1 ID FROM Documents WHERE csl_Company = " + dc.CompanyNumber + " ORDER BY ID DESC), 0) + 1; " +
        "INSERT INTO Documents (csl_Company, ID, Code, ObjectCode, Date, Author, FileName, Title, DocumentType, Category, DocumentContent) VALUES (" +
        dc.CompanyNumber + ", @Id, " + CslData.MakeStr(AppObject) + ", " + CslData.MakeStr(ObjectCode) + ", " + Convert.ToString(CslData.MakeDateTime(DocDate)) +
        ", " + CslData.MakeStr(Author) + ", " + CslData.MakeStr(FileName) + ", " + CslData.MakeStr(Title) + ", " +
        ((int)DocumentType).ToString() + ", " + CslData.MakeNum(Category) + ", @Doc)";
    }

    public string AddDocumentGetDocId(byte[] documentContent)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.AddDocumentGetDocId(ToXml(), documentContent);

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          // The SELECT runs in the same batch as the insert, so @Id is still in scope and the
          // scalar result is the ID just assigned.
          DbCommand dbcmd = new SqlCommand(BuildAddDocumentString() + "SELECT CAST(@Id AS int)");
          dbcmd.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
          dbcmd.Parameters["@Doc"].Value = documentContent;
          return Convert.ToString(dc.GetScalarValue(ref dbcmd, ref errors));
      }

      return null;

    }

    /// <summary>
    /// id is set to the new number before the insert runs, so it has changed even if the insert
    /// then fails. Category is not in the column list, so the clone gets no category value.
    /// </summary>
    public bool CloneDocument(byte[] documentContent, ref int id)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.CloneDocument(ToXml(), documentContent, ref id);

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          var newId = dc.GetNextNumber("Documents", "ID", 1, "", ref errors);
          if (errors)
            return false;
          id = newId;
          DbCommand dbcmd = new SqlCommand("INSERT INTO Documents (csl_Company, ID, Code, ObjectCode, Date, Author, FileName, Title, DocumentType, DocumentContent) VALUES (" +
            dc.CompanyNumber + ", " + newId.ToString() + ", " + CslData.MakeStr(AppObject) + ", " + CslData.MakeStr(ObjectCode) + ", " + Convert.ToString(CslData.MakeDateTime(DocDate)) +
            ", " + CslData.MakeStr(Author) + ", " + CslData.MakeStr(FileName) + ", " + CslData.MakeStr(Title) + ", " +
            ((int)DocumentType).ToString() + ", @Doc)");
          dbcmd.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
          dbcmd.Parameters["@Doc"].Value = documentContent;
          dc.ExecuteCommand(ref dbcmd, ref errors);
          return !errors;
      }

      return false;
    }

    /// <summary>
    /// Only the web-service origin is handled: the HTML is loaded into a TextControl and saved in
    /// its internal binary format before upload. The upload result is not returned.
    /// </summary>
    public void AddDocumentHtml(string htmlContent)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          var tc = GetTextControlInst();
          tc.Load(htmlContent, StringStreamType.HTMLFormat);
          byte[] bytes;
          tc.Save(out bytes, BinaryStreamType.InternalFormat);
          TpWs.AddDocument(ToXml(), bytes);
          break;
      }
    }

    /// <summary>
    /// Returns false when the file cannot be read and false for any origin other than the web
    /// service.
    /// </summary>
    public bool AddDocumentFromFile(string fileName)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          byte[] fileBytes;
          try
          {
            fileBytes = GetDocumentContent(fileName);
          }
          catch (Exception)
          {
            return false;
          }
          return TpWs.AddDocument(ToXml(), fileBytes);
      }

      return false;

    }

    /// <summary>
    /// A read failure is logged and gives "", while an origin with no case here gives null, so
    /// callers can tell the two apart.
    /// </summary>
    public string AddDocumentFromFileGetDocId(string fileName)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          byte[] fileBytes;
          try
          {
            fileBytes = GetDocumentContent(fileName);
          }
          catch (Exception ex)
          {
            cslLogger.cslDatabase.LogError(ex, false);
            return "";
          }
          return TpWs.AddDocumentGetDocId(ToXml(), fileBytes);
      }

      return null;
    }

    /// <summary>
    /// XLSX and DOCX files get an array of exactly the file length. Any other file gets one extra
    /// trailing zero byte: a 100-byte .txt yields 101 bytes. The extension check is
    /// case-insensitive through ToUpper.
    /// </summary>
    private static byte[] GetDocumentContent(string fileName)
    {
      byte[] fileBytes;
      using (var fs = File.OpenRead(fileName))
      {
        fileBytes = fileName.ToUpper().EndsWith("XLSX") || fileName.ToUpper().EndsWith("DOCX") ? new byte[(int)fs.Length] : new byte[(int)fs.Length + 1];
        fs.Read(fileBytes, 0, (int)fs.Length);
        fs.Close();
      }
      return fileBytes;
    }

    #endregion

    #region Save/Update...

    /// <summary>
    /// Updates only DocumentType and the content of the row matching Id; other metadata columns are
    /// left as they are.
    /// </summary>
    public bool SaveDocument(byte[] documentContent)
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.SaveDocumentContent(ToXml(), documentContent);

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          DbCommand dbcmd = new SqlCommand("UPDATE Documents SET DocumentType = " +
            ((int)DocumentType).ToString() + ", DocumentContent = @Doc WHERE csl_Company = " + dc.CompanyNumber +
            " AND ID = " + Id.ToString());
          dbcmd.Parameters.Add(new SqlParameter("@Doc", SqlDbType.Image));
          dbcmd.Parameters["@Doc"].Value = documentContent;
          dc.ExecuteCommand(ref dbcmd, ref errors);
          return !errors;
      }

      return false;
    }

    public bool SaveDocumentObjectCode()
    {
      switch (cslAppVars.CalledFrom)
      {
        case CallOriginEnum.ClientAppCalledViaWebService:
          return TpWs.SaveDocumentObjectCode(ToXml());

        case CallOriginEnum.ClientAppCalledDirect:
          var errors = false;
          // ObjectCode is passed as a parameter, and a null value becomes DBNull so the column is
          // set to NULL.
          DbCommand dbcmd = new SqlCommand("UPDATE Documents SET ObjectCode = @ObjectCode WHERE csl_Company = " + dc.CompanyNumber +
            " AND ID = " + Id.ToString());
          dbcmd.Parameters.Add(new SqlParameter("@ObjectCode", (object)ObjectCode ?? DBNull.Value));
          dc.ExecuteCommand(ref dbcmd, ref errors);
          return !errors;
      }

      return false;
    }

    #endregion

    #region Static methods...

    /// <summary>
    /// The company number comes from AppVars.ThisTpApp, not from a dc instance, and the statement
    /// goes through cslWsHelper whatever the call origin.
    /// </summary>
    public static bool DeleteDocument(int id)
    {
      return cslWsHelper.ExecuteSqlStatement("DELETE FROM Documents WHERE csl_Company = " + AppVars.ThisTpApp.CurrentTpCompany.Number.ToString() + " AND ID = " + id.ToString());
    }

    #endregion

    /// <summary>
    /// Reloads metadata first so FileName and its extension are current, then fetches the content,
    /// writes it to a temp file under the user's app-data folder and opens it with the shell's
    /// default handler.
    /// </summary>
    public bool ViewDocument()
    {
      if (!GetData() || string.IsNullOrEmpty(FileName))
        return false;
      var fileType = (new FileInfo(FileName)).Extension;
      var output = GetDocument();
      var fileName = Application.UserAppDataPath + @"\Temp." + fileType;
      try
      {
        // If the previous temp file cannot be deleted, for example because it is still open, the
        // catch switches to a date-stamped name. The finally block then writes and launches
        // whichever name is in effect.
        File.Delete(fileName);
      }
      catch (Exception)
      {
        fileName = Application.UserAppDataPath + @"\Temp_" + DateTime.Now.ToString("dd MMMM yyyy").Replace(" \"/\":", "_").Replace("/", "_").Replace(":", "_") + "." + fileType;
      }
      finally
      {
        using (var outStream = new StreamWriter(fileName))
        {
          using (var writer = new BinaryWriter(outStream.BaseStream))
          {
            writer.Write(output);
            outStream.Close();
            writer.Close();
          }
        }
        System.Diagnostics.Process.Start(fileName);
      }
      return true;
    }

    #region TextControl...

    /// <summary>
    /// The control is created without a form. CreateControl and DoEvents run before use so Load and
    /// Save have a working control to act on.
    /// </summary>
    private static TextControl GetTextControlInst()
    {
      var tcEditor = new TextControl();
      tcEditor.CreateControl();
      tcEditor.ViewMode = ViewMode.PageView;
      Application.DoEvents();
      return tcEditor;
    }

    /// <summary>
    /// Used by GetData to turn the web service's XML reply back into a Document.
    /// </summary>
    public static Document FromXml(string serialisedXml)
    {
      return (Document)CslXml.DeSerialiseFromXml(serialisedXml, typeof(Document));
    }

    #endregion

    #region Properties...

    /// <summary>
    /// Identifies the row within the company; every direct query filters on both csl_Company and
    /// ID.
    /// </summary>
    public int Id { get; set; }
    /// <summary>
    /// Stored in the Code column of Documents.
    /// </summary>
    public string AppObject { get; set; }
    public string ObjectCode { get; set; }
    public DateTime DocDate { get; set; }
    public string Author { get; set; }
    public string Title { get; set; }
    public string FileName { get; set; }
    /// <summary>
    /// Persisted as its integer value in the DocumentType column, and used to pick a default file
    /// extension.
    /// </summary>
    public StreamType DocumentType { get; set; }
    public int Category { get; set; }

    #endregion

    #region New()...

    #region Standard...

    public Document()
    {
    }

    /// <summary>
    /// Hands the data object to the base class; the direct-database paths read dc.CompanyNumber.
    /// </summary>
    public Document(cslData dc)
      : base(dc)
    {
    }

    #endregion

    #endregion
  }
}
