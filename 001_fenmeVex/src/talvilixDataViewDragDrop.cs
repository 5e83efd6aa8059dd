// What a data view grid hands to the DataView_RowDropped/RowDoubleClick hooks: rows, drag source and drop target.
using System.Collections;
using System.Collections.Generic;

namespace fenmeVex
{
    /// <summary>
    /// Identifies one grid row to the hooks by its key field value and its display field value,
    /// alongside the row's own values.
    /// </summary>
    public class talvilixDataViewRowData
    {
        public talvilixDataViewRowData(string keyFieldData, string displayFieldData, Hashtable rowData)
        {
            KeyFieldData = keyFieldData;
            DisplayFieldData = displayFieldData;
            RowData = rowData;
        }

        public string KeyFieldData { get; private set; }
        public string DisplayFieldData { get; private set; }
        /// <summary>
        /// Holds the Hashtable passed in, not a copy, so a hook that changes its entries changes
        /// what the caller built.
        /// </summary>
        public Hashtable RowData { get; private set; }
    }

    /// <summary>
    /// Describes a drag that starts in a grid: the source view, its control reference and every
    /// dragged row.
    /// </summary>
    public class talvilixDataViewDragData
    {
        public talvilixDataViewDragData(talvilixDataView dataViewInst, object controlRef, List<talvilixDataViewRowData> rows)
        {
            DataViewInst = dataViewInst;
            ControlRef = controlRef;
            Rows = rows;
        }

        public talvilixDataView DataViewInst { get; private set; }
        public object ControlRef { get; private set; }
        /// <summary>
        /// The list the constructor received; the private setter stops reassignment but not adding
        /// or removing rows.
        /// </summary>
        public List<talvilixDataViewRowData> Rows { get; private set; }
    }

    /// <summary>
    /// Describes where dragged rows landed: the target view, its control reference and the row
    /// under the drop.
    /// </summary>
    public class talvilixDataViewDropData
    {
        public talvilixDataViewDropData(talvilixDataView dataViewInst, object controlRef, talvilixDataViewRowData row)
        {
            DataViewInst = dataViewInst;
            ControlRef = controlRef;
            Row = row;
        }

        public talvilixDataView DataViewInst { get; private set; }
        public object ControlRef { get; private set; }
        /// <summary>Nothing when the drop was on no row.</summary>
        public talvilixDataViewRowData Row { get; private set; }
    }
}
