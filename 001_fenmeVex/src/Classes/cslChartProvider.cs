/*
 * Builds the chart list for the current user. A stored procedure returns the report view outputs
 * for the user's company and user numbers. Each row becomes a cslChartData holding the report
 * view's name, output type and data set. cslChartData then maps that output type to a broad chart
 * category.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Tools;

namespace fenmeVex.Classes
{
    public class cslChartProvider : cslBoBase
    {
        public List<cslChartData> GetChartDefinitions()
        {
            bool errors = false;
            // Both numbers are turned into text and parsed. Text that is not an integer leaves the
            // number at 0 rather than throwing.
            int.TryParse(Convert.ToString(cslAppVars.ThisApp.CurrentUser.CompanyNumber), out int companyNumber);
            int.TryParse(Convert.ToString(cslAppVars.ThisApp.CurrentUser.UserNumber), out int userNumber);
            DataTable dt = cslWsHelper.GetDataTable($"EXEC [dbo].[GetReportViewOutputs] {companyNumber}, {userNumber}", ref errors);

            // Null is returned both when the query gives no table and when it gives no rows, never
            // an empty list.
            if (dt?.Rows.Count > 0)
            {
                List<cslChartData> outputDefinitions = new List<cslChartData>();
                foreach(DataRow row in dt.Rows)
                {
                    cslReportView reportView = new cslReportView(row["ReportViewID"].ToString());
                    // An output type id that does not parse leaves outputType at the enum's
                    // default value.
                    cslEnum.cslReportViewOutputType.TryParse(CslGeneral.CNullString(row["ReportOutputTypeID"]), out cslEnum.cslReportViewOutputType outputType);
                    // The report view is loaded before its Name and data set are read below.
                    reportView.GetData();

                    // The same errors variable is passed by ref to the query and to every
                    // GetDataSet call.
                    outputDefinitions.Add(new cslChartData { OutputType = outputType, Name = reportView.Name, Data = reportView.GetDataSet(null, ref errors) });
                }
                return outputDefinitions;
            }
            return null;
        }




    }

    public class cslChartData
    {
        public string Name { get; set; }
        public cslEnum.cslReportViewOutputType OutputType { get; set; }
        public cslEnum.cslChartOutputCategory ChartCategory
        {
            get
            {
                // Pie charts map to PieOrDonut, and line, column and bar charts share XYAggregate.
                // Any other output type gives Unknown.
                if (this.OutputType == cslEnum.cslReportViewOutputType.PieChart)
                {
                    return cslEnum.cslChartOutputCategory.PieOrDonut;
                }
                if (this.OutputType == cslEnum.cslReportViewOutputType.LineChart
                    || this.OutputType == cslEnum.cslReportViewOutputType.ColumnChart
                    || this.OutputType == cslEnum.cslReportViewOutputType.BarChart)
                {
                    return cslEnum.cslChartOutputCategory.XYAggregate;
                }

                return cslEnum.cslChartOutputCategory.Unknown;
            }
        }
        public DataSet Data { get; set; }
    }
}
