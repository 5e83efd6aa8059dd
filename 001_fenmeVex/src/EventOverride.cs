using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Net;

namespace fenmeVex
{
    /// <summary>
    /// Default implementation of IEventOverride. Every hook is virtual and either does nothing or
    /// returns a neutral value, so a subclass overrides only the hooks it needs. Ref parameters
    /// such as Cancel, Errors or the instance references are never touched here, so the caller gets
    /// back exactly what it passed in.
    /// </summary>
    public class EventOverride : IEventOverride
    {
        #region Web Service Events

        /// <summary>
        /// The default next action after an authentication error is NoRepeat. Override to choose
        /// another.
        /// </summary>
        public virtual talvilixApplication.WebServiceErrorNextAction OnAuthenticationError()
        {
            return talvilixApplication.WebServiceErrorNextAction.NoRepeat;
        }

        public virtual void OnSoapException(object ex)
        {
        }

        /// <summary>
        /// Same NoRepeat default as OnAuthenticationError, here for an unavailable service.
        /// </summary>
        public virtual talvilixApplication.WebServiceErrorNextAction OnWebServiceUnavailable()
        {
            return talvilixApplication.WebServiceErrorNextAction.NoRepeat;
        }

        public virtual Hashtable GetConfig()
        {
            // This is the only hook in this class that throws. A subclass must override GetConfig
            // wherever it is called.
            throw new NotImplementedException("EventOverride.GetConfig");
        }

        /// <summary>
        /// The base ignores these connection values. An override that needs them later must keep
        /// its own copy.
        /// </summary>
        public virtual void AfterWebServiceSetup(string CompanyNumber, string UserNumber, string AuthticationToken, string Url, WebProxy Proxy)
        {
        }

        public virtual void BeforeFullConfigurationDataRetrieved()
        {
        }

        public virtual void AfterFullConfigurationDataRetrieved()
        {
        }

        /// <summary>
        /// Returns null for every Code unless overridden. GetImage has the same null default.
        /// </summary>
        public virtual string GetResolvedValue(string Code)
        {
            return null;
        }

        public virtual object GetImage(string ImageName, string UnresolvedImageName)
        {
            return null;
        }

        /// <summary>
        /// ChildFormInst and Cancel are by ref, so an override can swap the form or set Cancel. The
        /// base changes neither.
        /// </summary>
        public virtual void BeforeChildFormOpen(ref talvilixChildForm ChildFormInst, ref bool Cancel)
        {
        }


        /// <summary>
        /// IgnoreField is left as passed, and null is returned for every field unless overridden.
        /// </summary>
        public virtual string GetMergedDocumentFieldData(talvilixDocument.MergeField Field, DataSet MergeData, ref bool IgnoreField)
        {
            return null;
        }

        public virtual void NavigationLink_Click(ref talvilixLink LinkInst, ref bool Cancel)
        {
        }

        public virtual void DataView_InitialiseLayout(ref talvilixDataView DataViewInst, ref object ControlRef)
        {
        }

        public virtual void DataView_BeforeGetData(ref talvilixDataView DataViewInst, ref bool Cancel, ref bool CloseForm)
        {
        }

        public virtual void DataView_AfterGridComboFilter(ref object ComboBox, ref object DataGrid, ref object FilterConditions)
        {
        }

        public virtual void DataView_AfterCellUpdate(ref object DataGrid, string Column)
        {
        }

        public virtual void DataView_AfterGetData(ref talvilixDataView DataViewInst, ref object ControlRef)
        {
        }

        public virtual void DataView_AfterAddColumnsForBand(ref talvilixDataView DataViewInst, ref object ControlRef, ref object BandNo, ref object Columns, ref bool isKeyBand)
        {
        }

        /// <summary>
        /// Returns null rather than an empty collection when not overridden.
        /// </summary>
        public virtual talvilixErrorCollection DataView_ValidateGridData(string DataViewId, DataSet GridData)
        {
            return null;
        }

        /// <summary>
        /// Returns false unless overridden. DataForm_CustomSave follows the same pattern.
        /// </summary>
        public virtual bool DataView_SaveGridData(string DataViewId, DataSet GridData)
        {
            return false;
        }

        public virtual void DataView_ToolbarClick(ref talvilixDataView DataViewInst, string Target, string Parameter, ref object ControlRef, byte Band)
        {
        }

        /// <summary>
        /// The base leaves AbortToolbarClick as the caller passed it. Only an override can change
        /// it.
        /// </summary>
        public virtual void DataView_ToolbarClickInitiate(ref talvilixDataView DataViewInst, string Target, string Parameter, ref object ControlRef, byte Band, ref bool AbortToolbarClick)
        {
        }

        /// <summary>
        /// ValidationErrors and Errors are by ref so an override can add errors. The base leaves
        /// both unchanged.
        /// </summary>
        public virtual void DataView_ValidateDelete(string DataViewId, string KeyFieldData, ref talvilixErrorCollection ValidationErrors, ref bool Errors, ref object GridRow)
        {
        }

        public virtual void DataView_AfterDelete(string DataViewId, string KeyFieldData)
        {
        }

        public virtual void DataView_BeforeDelete(string DataViewId, string KeyFieldData)
        {
        }

        /// <summary>
        /// Event is fired when a combox drop down is about to be shown.
        /// Can be used amongst other things to alter the contents of the filter conditions based on values in the current row
        /// </summary>
        /// <param name="DataViewId">Data view control is on.</param>
        /// <param name="DataField">Data field combo control is on</param>
        /// <param name="LookupDataViewInst">Data view instance of the lookup data view</param>
        /// <param name="RowData">Row data for the current row</param>
        public virtual void DataView_BeforeComboDropDown(string DataViewId, string DataField, ref talvilixDataView LookupDataViewInst, Hashtable RowData, ref bool Rebind)
        {
        }

        /// <summary>
        /// Event is fired prior to adding the row to the datagrid
        /// Can be used amongst other things to alter values in the current row
        /// Note, do not update fields if the AutoCalcColumns option is used, as it will only be overridden by the engine recalculating it
        /// </summary>
        /// <param name="DataViewId">Data view control is on.</param>
        /// <param name="Row">The DataRow (or list of objects) that is about to be added to the repository</param>
        public virtual void DataView_InitialiseRow(string DataViewId, Object Row)
        {
        }

        public virtual void DataView_AfterRowUpdate(ref object DataGrid, Object Row)
        {
        }

        /// <summary>
        /// Occurs when the current row is changed in data entry grids but not when in readonly grids
        /// </summary>
        /// <param name="DataViewId">The dataview id</param>
        /// <param name="ControlRef">Reference to the controls grid (DataGrid or ReportGrid)</param>
        public virtual void DataView_RowSelectionChanged(string DataViewId, object ControlRef)
        {
        }

        /// <summary>
        /// Provide an opportunity to prevent the form from closing via normal screen methods, ie using the &lt;x&gt; close icon, via the File/Close from the main menu
        /// </summary>
        /// <param name="DataViewId">The dataview id</param>
        /// <param name="ControlRef">Reference to the ReportView (same as the OnIncomingOutgoingSubmitted event handler)</param>
        /// <param name="Cancel"></param>
        public virtual void DataView_Closing(string DataViewId, ref object ControlRef, ref bool Cancel)
        {
        }

        /// <summary>
        /// Null is the default footer text here and in ReportView_GetCustomPrintPreviewFooterText.
        /// </summary>
        public virtual string DataView_GetCustomPrintPreviewFooterText(ref talvilixDataView dataViewInst, ref object controlRef)
        {
            return null;
        }

        /// <summary>
        /// Returns null, not an empty list, when not overridden, and leaves errors as passed.
        /// </summary>
        public virtual List<byte[]> DataView_GetDocumentsForDocumentSearch(string recordKey, bool onlyDefault, ref talvilixDataView dataViewInst, ref object controlRef, ref bool errors)
        {
            return null;
        }

        /// <summary>
        /// Same null default as DataView_GetDocumentsForDocumentSearch. recordKeys and criteria are
        /// not read here.
        /// </summary>
        public virtual List<string> DataView_GetDocumentsForDocumentTextSearch(string[] recordKeys, List<string> criteria, bool usingOr, bool onlyDefault, ref talvilixDataView dataViewInst, ref object controlRef, ref bool errors)
        {
            return null;
        }

        public virtual void DataView_RowDropped(ref talvilixDataViewDragData source, ref talvilixDataViewDropData destination)
        {
        }

        public virtual void DataView_RowDoubleClick(ref talvilixDataViewRowData row, ref talvilixDataView dataViewInst, ref object controlRef)
        {
        }

        public virtual void DataView_HyperLinkClicked(ref talvilixDataView dataViewInst, object cell, ref object ControlRef, string dataFieldId)
        {
        }

        public virtual void DataView_BeforeRowDoubleClick(ref talvilixDataViewRowData row, ref talvilixDataView dataViewInst, ref object controlRef, ref bool cancel)
        {
        }

        /// <summary>
        /// Provide an opportunity to perform validation on a field after the value has been changed
        /// </summary>
        /// <param name="DataGrid">The DataGrid member from the grid form</param>
        /// <param name="Column">Column (DataField) that was changed</param>
        /// <param name="cancel">Set to true to prevent any further update being performed on the value of the field</param>
        public virtual void DataView_BeforeCellUpdate(ref object DataGrid, string Column, ref bool cancel)
        {
        }

        #endregion

        #region DetailsControl Events


        /// <summary>
        /// Indicates the system is determining which controls to create, allowing the override to replace any field controls it needs to with their own control
        /// </summary>
        /// <param name="DataFormInst">The data form object</param>
        /// <param name="ControlRef">Reference to the actual control</param>
        public virtual void DataForm_InitialiseLayout(ref talvilixDataForm DataFormInst, ref object ControlRef, ref object ParentChildForm)
        {
        }

        /// <summary>
        /// Allows for the overriding of automatic data value population in the talvilixDetailsView control. Overrides must be done using an if test on the Field.FieldId field. If Return value is Nothing, the data will be straight away attempted to be set.
        /// </summary>
        /// <param name="DataFormInst">Reference to the actual control</param>
        /// <param name="ControlInst">The field being populated</param>
        /// <param name="Errors">Set to true to indicate that an error occured and is provided in the return value</param>
        /// <returns>String containing the value to assign to the control. Is dependent on the Errors value</returns>
        public virtual string DataForm_GetAutoPopulationValue(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref bool Errors)
        {
            return null;
        }

        /// <summary>
        /// ControlInst is by ref so an override can change or replace it. The base leaves it
        /// unchanged.
        /// </summary>
        public virtual void DataForm_GetDefaultValue(string DataFormId, ref talvilixDataFormControl ControlInst)
        {
        }

        public virtual void DataForm_BeforeControlsPopulated(ref talvilixDataForm DataFormInst, ref object ControlRef)
        {
        }

        public virtual void DataForm_AfterControlsPopulated(ref talvilixDataForm DataFormInst, ref object ControlRef)
        {
        }

        public virtual void DataForm_ControlValueChanged(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref object ControlRef)
        {
        }

        public virtual void DataForm_ControlValidating(ref talvilixDataForm DataFormInst, ref talvilixDataFormControl ControlInst, ref object ControlRef, ref bool Cancel)
        {
        }

        public virtual void DataForm_ControlButtonClicked(ref talvilixDataForm dataFormInst, ref talvilixDataFormControl controlInst, ref object controlRef)
        {
        }

        /// <summary>
        /// Errors and ValidationErrors stay as passed unless an override changes them.
        /// </summary>
        public virtual void DataForm_Validate(ref talvilixDataForm DataFormInst, ref talvilixErrorCollection ValidationErrors, ref bool Errors)
        {
        }

        public virtual bool DataForm_CustomSave(ref talvilixDataForm DataFormInst)
        {
            return false;
        }

        /// <summary>
        /// cancelSave is left as passed, so the base never cancels a save.
        /// </summary>
        public virtual void DataForm_BeforeSave(ref talvilixDataForm dataFormInst, ref bool cancelSave)
        {
        }

        public virtual void DataForm_AfterSave(ref talvilixDataForm DataFormInst, ref object ControlRef)
        {
        }

        public virtual void DataForm_ToolbarClick(ref talvilixDataForm DataFormInst, string Target, string Parameter, ref object ControlRef)
        {
        }

        /// <summary>
        /// Called when the form is closing to allow overriding of values that will be returned to the grid after the form closes,
        /// </summary>
        /// <param name="DetailViewInst">The detail view instance</param>
        /// <param name="OwnerGrid">Reference to the parent grid control, will be null if this is for an inline form</param>
        /// <param name="FormData">The data that will be passed to the owner grid</param>
        /// <param name="Cancel">Set to true to prevent the form from closing</param>
        public virtual void DataForm_Closing(ref talvilixDetailView DetailViewInst, ref object OwnerGrid, ref object FormData, ref bool Cancel,
            ref object CloseReason)
        {
        }

        /// <summary>
        /// Called immediately after the data is saved and the form has been closed, to allow overriding of values that will be returned to the grid after the form closes,
        /// </summary>
        /// <param name="DetailViewInst">The detail view instance</param>
        /// <param name="OwnerGrid">Reference to the parent grid control, will be null if this is for an inline form</param>
        /// <param name="FormData">The data that will be passed to the owner grid</param>
        public virtual void DataForm_AfterSavedAndClosed(ref talvilixDetailView DetailViewInst, ref object OwnerGrid, ref object FormData)
        {
        }
        #endregion

        #region ReportView Events

        public virtual string ReportView_GetCustomPrintPreviewFooterText(ref talvilixReportView reportInst)
        {
            return null;
        }

        #endregion

        public virtual void AfterLogin(bool replacedExistingSession)
        {
        }
    }
}
