/*
 * Declares the callbacks an application supplies to customise general setup, documents,
 * navigation, data views, data forms and reports. WebServiceHelperBase.HandleError calls three of
 * them: OnAuthenticationError and OnWebServiceUnavailable pick the next action after 401 and 503
 * protocol errors, and OnSoapException is told about SOAP faults. Many hooks take controls as
 * untyped object parameters, so an implementation must cast them itself. Before and After hooks
 * bracket one operation, and ref bool arguments are outputs the hook may set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Net;

namespace fenmeVex
{
    /// <summary>
    /// Hooks the application implements, reached through talvilixAppVars.ThisApp.Override. Ref
    /// parameters let a hook replace values or set flags that the caller then sees.
    /// </summary>
    public interface IEventOverride
    {
        #region General

        /// <summary>
        /// Its return value becomes HandleError's result for a protocol-error WebException whose
        /// message contains "401: unauthorized".
        /// </summary>
        talvilixApplication.WebServiceErrorNextAction OnAuthenticationError();

        /// <summary>
        /// Receives the SoapException typed as object; HandleError returns NoRepeat whatever the
        /// hook does.
        /// </summary>
        void OnSoapException(Object ex);

        /// <summary>
        /// Returned as HandleError's result for a protocol-error message containing "503: service
        /// unavailable".
        /// </summary>
        talvilixApplication.WebServiceErrorNextAction OnWebServiceUnavailable();

        Hashtable GetConfig();

        void AfterWebServiceSetup(string CompanyNumber, string UserNumber, string AuthticationToken, string Url, WebProxy Proxy);

        void BeforeFullConfigurationDataRetrieved();

        void AfterFullConfigurationDataRetrieved();

        string GetResolvedValue(string Code);        

        object GetImage(string ImageName, string UnresolvedImageName);

        /// <summary>
        /// Both arguments are ref, so a hook can swap in a different child form instance as well as
        /// set Cancel.
        /// </summary>
        void BeforeChildFormOpen(ref talvilixChildForm ChildFormInst, ref bool Cancel);
        #endregion

        #region Documents
        /// <summary>
        /// Returns text for one merge field from MergeData; IgnoreField is a ref flag the hook can
        /// set instead.
        /// </summary>
        string GetMergedDocumentFieldData(talvilixDocument.MergeField Field, System.Data.DataSet MergeData, ref bool IgnoreField);
        #endregion

        #region Navigation

        void NavigationLink_Click(ref talvilixLink LinkInst, ref bool Cancel);

        #endregion

        #region DataView

        void DataView_InitialiseLayout(ref talvilixDataView DataViewInst, ref object ControlRef);

        /// <summary>
        /// Carries two separate ref flags, Cancel and CloseForm, which the hook can set
        /// independently.
        /// </summary>
        void DataView_BeforeGetData(ref talvilixDataView DataViewInst, ref bool Cancel, ref bool CloseForm);
        void DataView_AfterGridComboFilter(ref object ComboBox, ref object DataGrid, ref object FilterConditions);

        void DataView_AfterCellUpdate(ref object DataGrid, string Column);
        /// <summary>
        /// Only this Before hook of the cell-update pair carries a ref cancel flag.
        /// </summary>
        void DataView_BeforeCellUpdate(ref object DataGrid, string Column, ref bool cancel);

        void DataView_AfterGetData(ref talvilixDataView DataViewInst, ref object ControlRef);
        void DataView_AfterAddColumnsForBand(ref talvilixDataView DataViewInst, ref object ControlRef, ref object BandNo, ref object Columns, ref bool isKeyBand);

        /// <summary>
        /// Returns an error collection, whereas DataView_SaveGridData reports its outcome as a
        /// bool.
        /// </summary>
        talvilixErrorCollection DataView_ValidateGridData(string DataViewId, System.Data.DataSet GridData);

        bool DataView_SaveGridData(string DataViewId, System.Data.DataSet GridData);

        void DataView_ToolbarClick(ref talvilixDataView DataViewInst, string Target, string Parameter, ref object ControlRef, byte Band);

        void DataView_ToolbarClickInitiate(ref talvilixDataView DataViewInst, string Target, string Parameter, ref object ControlRef, byte Band, ref bool AbortToolbarClick);

        /// <summary>
        /// Reports through both a ref error collection and a ref Errors flag, unlike
        /// DataView_ValidateGridData, which returns its collection.
        /// </summary>
        void DataView_ValidateDelete(string DataViewId, string KeyFieldData, ref talvilixErrorCollection ValidationErrors, ref bool Errors, ref object GridRow);

        void DataView_AfterDelete(string DataViewId, string KeyFieldData);

        void DataView_BeforeDelete(string DataViewId, string KeyFieldData);

        /// <summary>
        /// LookupDataViewInst is ref, so the hook can replace the lookup view; Rebind is a ref flag
        /// and RowData arrives as a Hashtable.
        /// </summary>
        void DataView_BeforeComboDropDown(string DataViewId, string DataField, ref talvilixDataView LookupDataViewInst, Hashtable RowData, ref bool Rebind);

        void DataView_InitialiseRow(string DataViewId, object Row);

        void DataView_AfterRowUpdate(ref object DataGrid, object Row);

        void DataView_RowSelectionChanged(string DataViewId, object ControlRef);

        void DataView_Closing(string DataViewId, ref object ControlRef, ref bool Cancel);

        string DataView_GetCustomPrintPreviewFooterText(ref talvilixDataView dataViewInst, ref object controlRef);

        /// <summary>
        /// Returns each document as a byte array, with a ref errors flag set alongside the list.
        /// </summary>
        List<byte[]> DataView_GetDocumentsForDocumentSearch(string recordKey, bool onlyDefault, ref talvilixDataView dataViewInst, ref object controlRef, ref bool errors);

        /// <summary>
        /// Unlike the single-key search above, takes an array of record keys plus a criteria list
        /// and returns strings.
        /// </summary>
        List<string> DataView_GetDocumentsForDocumentTextSearch(string[] recordKeys, List<string> criteria, bool usingOr, bool onlyDefault, ref talvilixDataView dataViewInst, ref object controlRef, ref bool errors);

        void DataView_RowDropped(ref talvilixDataViewDragData source, ref talvilixDataViewDropData destination);

        void DataView_RowDoubleClick(ref talvilixDataViewRowData row, ref talvilixDataView dataViewInst, ref object controlRef);

        /// <summary>
        /// This Before variant adds a ref cancel flag that DataView_RowDoubleClick lacks.
        /// </summary>
        void DataView_BeforeRowDoubleClick(ref talvilixDataViewRowData row, ref talvilixDataView dataViewInst, ref object controlRef, ref bool cancel);

        void DataView_HyperLinkClicked(ref talvilixDataView dataViewInst, object cell, ref object ControlRef, string dataFieldId);

        #endregion

        #region DataForm

        void DataForm_InitialiseLayout(ref talvilixDataForm DataFormInst, ref object ControlRef, ref object ParentChildForm);

        /// <summary>
        /// Returns the value as a string, with a ref Errors flag; ControlInst is ref as well.
        /// </summary>
        string DataForm_GetAutoPopulationValue(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref bool Errors);

        void DataForm_GetDefaultValue(string DataFormId, ref talvilixDataFormControl ControlInst);

        void DataForm_BeforeControlsPopulated(ref talvilixDataForm DataFormInst, ref object ControlRef);
        void DataForm_AfterControlsPopulated(ref talvilixDataForm DataFormInst, ref object ControlRef);

        void DataForm_ControlValueChanged(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref object ControlRef);

        void DataForm_ControlValidating(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref object ControlRef, ref bool Cancel);

        void DataForm_ControlButtonClicked(ref talvilixDataForm dataFormInst, ref talvilixDataFormControl controlInst, ref object controlRef);

        void DataForm_Validate(ref talvilixDataForm DataFormInst, ref talvilixErrorCollection ValidationErrors, ref bool Errors);

        bool DataForm_CustomSave(ref talvilixDataForm DataFormInst);

        /// <summary>
        /// cancelSave is ref, so a value set here is visible to the caller.
        /// </summary>
        void DataForm_BeforeSave(ref talvilixDataForm dataFormInst, ref bool cancelSave);

        void DataForm_AfterSave(ref talvilixDataForm DataFormInst, ref object ControlRef);

        void DataForm_ToolbarClick(ref talvilixDataForm DataFormInst, string Target, string Parameter, ref object ControlRef);

        /// <summary>
        /// Takes a detail view rather than a data form, with a ref Cancel flag and an untyped
        /// CloseReason.
        /// </summary>
        void DataForm_Closing(ref talvilixDetailView DetailViewInst, ref object OwnerGrid, ref object FormData, ref bool Cancel, ref object CloseReason);

        void DataForm_AfterSavedAndClosed(ref talvilixDetailView DetailViewInst, ref object OwnerGrid, ref object FormData);

        #endregion

        #region Reports

        string ReportView_GetCustomPrintPreviewFooterText(ref talvilixReportView reportInst);

        #endregion

        /// <summary>
        /// Sits outside the regions; replacedExistingSession is passed by value, so the hook can
        /// only read it.
        /// </summary>
        void AfterLogin( bool replacedExistingSession );
    }
}
