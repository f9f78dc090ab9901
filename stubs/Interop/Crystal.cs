// Stand-in for the Crystal Reports control, a report renderer that can't be had here: the
// interop types that AxCrystalReport names, and a plain control registered under the wrapper's
// CLSID. It keeps what it is given; running the report (Action = 1 or PrintReport) writes the
// report file, the connection string and the selection formula to standard output. No rendering.
namespace Crystal
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    /// <summary>
    /// No members are declared in this stub, unlike the Crystal control's enum, which names each
    /// destination such as window, printer and file, so callers can only cast numbers to it.
    /// </summary>
    public enum DestinationConstants
    {
    }

    public enum PrintFileTypeConstants
    {
    }

    public enum PrinterCollationConstants
    {
    }

    public enum ReportSourceConstants
    {
    }

    public enum WindowBorderStyleConstants
    {
    }

    public enum WindowStateConstants
    {
    }

    public interface IRowCursor
    {
    }

    public interface CrystalReportEvents
    {
    }

    public interface CrystalCtrl
    {
        int WindowParentHandle { get; set; }
        short CopiesToPrinter { get; set; }
        short Action { get; set; }
        short LastErrorNumber { get; set; }
        string LastErrorString { get; set; }
        string Connect { get; set; }
        int SessionHandle { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        DestinationConstants Destination { get; set; }
        PrintFileTypeConstants PrintFileType { get; set; }
        WindowBorderStyleConstants WindowBorderStyle { get; set; }
        string BoundReportHeading { get; set; }
        bool BoundReportFooter { get; set; }
        ReportSourceConstants ReportSource { get; set; }
        short DetailCopies { get; set; }
        bool DiscardSavedData { get; set; }
        string EMailCCList { get; set; }
        string EMailMessage { get; set; }
        string EMailSubject { get; set; }
        string EMailToList { get; set; }
        short MarginBottom { get; set; }
        short MarginLeft { get; set; }
        short MarginRight { get; set; }
        short MarginTop { get; set; }
        short PrintDay { get; set; }
        PrinterCollationConstants PrinterCollation { get; set; }
        short PrinterCopies { get; set; }
        string PrinterDriver { get; set; }
        string PrinterName { get; set; }
        string PrinterPort { get; set; }
        short PrinterStartPage { get; set; }
        short PrinterStopPage { get; set; }
        string PrintFileCharSepQuote { get; set; }
        string PrintFileCharSepSeparator { get; set; }
        bool PrintFileUseRptDateFmt { get; set; }
        bool PrintFileUseRptNumberFmt { get; set; }
        short PrintMonth { get; set; }
        short PrintYear { get; set; }
        int RecordsPrinted { get; set; }
        int RecordsRead { get; set; }
        int RecordsSelected { get; set; }
        short ReportDisplayPage { get; set; }
        short ReportLatestPage { get; set; }
        short ReportStartPage { get; set; }
        string SQLQuery { get; set; }
        short Status { get; set; }
        bool WindowControls { get; set; }
        WindowStateConstants WindowState { get; set; }
        IRowCursor DataSource { get; set; }
        string ReportFileName { get; set; }
        short WindowLeft { get; set; }
        short WindowTop { get; set; }
        short WindowWidth { get; set; }
        short WindowHeight { get; set; }
        string WindowTitle { get; set; }
        bool WindowControlBox { get; set; }
        bool WindowMaxButton { get; set; }
        bool WindowMinButton { get; set; }
        string PrintFileName { get; set; }
        string SelectionFormula { get; set; }
        string GroupSelectionFormula { get; set; }
        string get_DataFiles(short index);
        void set_DataFiles(short index, string px);
        string get_Formulas(short index);
        void set_Formulas(short index, string px);
        string get_GraphData(short index);
        void set_GraphData(short index, string px);
        string get_GraphOptions(short index);
        void set_GraphOptions(short index, string px);
        string get_GraphText(short index);
        void set_GraphText(short index, string px);
        string get_GraphType(short index);
        void set_GraphType(short index, string px);
        string get_GroupCondition(short index);
        void set_GroupCondition(short index, string px);
        string get_GroupSortFields(short index);
        void set_GroupSortFields(short index, string px);
        string get_LogonInfo(short index);
        void set_LogonInfo(short index, string px);
        string get_SectionFont(short index);
        void set_SectionFont(short index, string px);
        string get_SectionFormat(short index);
        void set_SectionFormat(short index, string px);
        string get_SectionLineHeight(short index);
        void set_SectionLineHeight(short index, string px);
        string get_SectionMinHeight(short index);
        void set_SectionMinHeight(short index, string px);
        string get_SortFields(short index);
        void set_SortFields(short index, string px);
        string get_StoredProcParam(short index);
        void set_StoredProcParam(short index, string px);
        void AboutBox();
        string FetchSelectionFormula();
        void LogOffServer(short id, bool all);
        short LogOnServer(string dll, string server, string database, string userid, string password);
        short PrintReport();
        void ReplaceSelectionFormula(string s);
        short RetrieveDataFiles();
        short RetrieveLogonInfo();
        void RetrieveSQLQuery();
        short RetrieveStoredProcParams();
    }

    [Guid("00025601-0000-0000-C000-000000000046")]
    public class CrystalControl : CrystalCtrl
    {
        private readonly Dictionary<string, string> indexed = new Dictionary<string, string>();
        private short action;
        private short servers;

        public int WindowParentHandle { get; set; }
        public short CopiesToPrinter { get; set; }
        public short Action
        {
            get { return this.action; }
            set
            {
                this.action = value;
                if (value == 1)
                {
                    this.PrintReport();
                }
            }
        }
        public short LastErrorNumber { get; set; }
        public string LastErrorString { get; set; }
        public string Connect { get; set; }
        public int SessionHandle { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public DestinationConstants Destination { get; set; }
        public PrintFileTypeConstants PrintFileType { get; set; }
        public WindowBorderStyleConstants WindowBorderStyle { get; set; }
        public string BoundReportHeading { get; set; }
        public bool BoundReportFooter { get; set; }
        public ReportSourceConstants ReportSource { get; set; }
        public short DetailCopies { get; set; }
        public bool DiscardSavedData { get; set; }
        public string EMailCCList { get; set; }
        public string EMailMessage { get; set; }
        public string EMailSubject { get; set; }
        public string EMailToList { get; set; }
        public short MarginBottom { get; set; }
        public short MarginLeft { get; set; }
        public short MarginRight { get; set; }
        public short MarginTop { get; set; }
        public short PrintDay { get; set; }
        public PrinterCollationConstants PrinterCollation { get; set; }
        public short PrinterCopies { get; set; }
        public string PrinterDriver { get; set; }
        public string PrinterName { get; set; }
        public string PrinterPort { get; set; }
        public short PrinterStartPage { get; set; }
        public short PrinterStopPage { get; set; }
        public string PrintFileCharSepQuote { get; set; }
        public string PrintFileCharSepSeparator { get; set; }
        public bool PrintFileUseRptDateFmt { get; set; }
        public bool PrintFileUseRptNumberFmt { get; set; }
        public short PrintMonth { get; set; }
        public short PrintYear { get; set; }
        public int RecordsPrinted { get; set; }
        public int RecordsRead { get; set; }
        public int RecordsSelected { get; set; }
        public short ReportDisplayPage { get; set; }
        public short ReportLatestPage { get; set; }
        public short ReportStartPage { get; set; }
        public string SQLQuery { get; set; }
        public short Status { get; set; }
        public bool WindowControls { get; set; }
        public WindowStateConstants WindowState { get; set; }
        public IRowCursor DataSource { get; set; }
        public string ReportFileName { get; set; }
        public short WindowLeft { get; set; }
        public short WindowTop { get; set; }
        public short WindowWidth { get; set; }
        public short WindowHeight { get; set; }
        public string WindowTitle { get; set; }
        public bool WindowControlBox { get; set; }
        public bool WindowMaxButton { get; set; }
        public bool WindowMinButton { get; set; }
        public string PrintFileName { get; set; }
        public string SelectionFormula { get; set; }
        public string GroupSelectionFormula { get; set; }

        private string Get(string name, short index)
        {
            string value;
            return this.indexed.TryGetValue(name + index, out value) ? value : string.Empty;
        }

        public string get_DataFiles(short index) => this.Get("DataFiles", index);
        public void set_DataFiles(short index, string px) => this.indexed["DataFiles" + index] = px;
        public string get_Formulas(short index) => this.Get("Formulas", index);
        public void set_Formulas(short index, string px) => this.indexed["Formulas" + index] = px;
        public string get_GraphData(short index) => this.Get("GraphData", index);
        public void set_GraphData(short index, string px) => this.indexed["GraphData" + index] = px;
        public string get_GraphOptions(short index) => this.Get("GraphOptions", index);
        public void set_GraphOptions(short index, string px) => this.indexed["GraphOptions" + index] = px;
        public string get_GraphText(short index) => this.Get("GraphText", index);
        public void set_GraphText(short index, string px) => this.indexed["GraphText" + index] = px;
        public string get_GraphType(short index) => this.Get("GraphType", index);
        public void set_GraphType(short index, string px) => this.indexed["GraphType" + index] = px;
        public string get_GroupCondition(short index) => this.Get("GroupCondition", index);
        public void set_GroupCondition(short index, string px) => this.indexed["GroupCondition" + index] = px;
        public string get_GroupSortFields(short index) => this.Get("GroupSortFields", index);
        public void set_GroupSortFields(short index, string px) => this.indexed["GroupSortFields" + index] = px;
        public string get_LogonInfo(short index) => this.Get("LogonInfo", index);
        public void set_LogonInfo(short index, string px) => this.indexed["LogonInfo" + index] = px;
        public string get_SectionFont(short index) => this.Get("SectionFont", index);
        public void set_SectionFont(short index, string px) => this.indexed["SectionFont" + index] = px;
        public string get_SectionFormat(short index) => this.Get("SectionFormat", index);
        public void set_SectionFormat(short index, string px) => this.indexed["SectionFormat" + index] = px;
        public string get_SectionLineHeight(short index) => this.Get("SectionLineHeight", index);
        public void set_SectionLineHeight(short index, string px) => this.indexed["SectionLineHeight" + index] = px;
        public string get_SectionMinHeight(short index) => this.Get("SectionMinHeight", index);
        public void set_SectionMinHeight(short index, string px) => this.indexed["SectionMinHeight" + index] = px;
        public string get_SortFields(short index) => this.Get("SortFields", index);
        public void set_SortFields(short index, string px) => this.indexed["SortFields" + index] = px;
        public string get_StoredProcParam(short index) => this.Get("StoredProcParam", index);
        public void set_StoredProcParam(short index, string px) => this.indexed["StoredProcParam" + index] = px;

        /// <summary>
        /// Does nothing in this stub, unlike the Crystal control, which shows its About dialog.
        /// </summary>
        public void AboutBox()
        {
        }

        public string FetchSelectionFormula() => this.SelectionFormula;

        /// <summary>
        /// Ignores both arguments here, while the Crystal control closes the server connection it
        /// is given, or every open one when all is true.
        /// </summary>
        public void LogOffServer(short id, bool all)
        {
        }

        /// <summary>
        /// Makes no connection and ignores every argument; it only counts calls, so the first gives
        /// 1 and the next 2, where the Crystal control opens a server connection and returns that
        /// connection's handle.
        /// </summary>
        public short LogOnServer(string dll, string server, string database, string userid, string password) => ++this.servers;

        /// <summary>
        /// Returns 0 without checking that ReportFileName names a report, and never sets
        /// LastErrorNumber or LastErrorString, whereas the Crystal control returns an error number
        /// and records it there when a report fails.
        /// </summary>
        public short PrintReport()
        {
            Console.WriteLine("Crystal report: " + this.ReportFileName);
            Console.WriteLine("Crystal connection: " + this.Connect);
            Console.WriteLine("Crystal selection formula: " + this.SelectionFormula);
            return 0;
        }

        public void ReplaceSelectionFormula(string s) => this.SelectionFormula = s;

        public short RetrieveDataFiles() => 0;

        public short RetrieveLogonInfo() => 0;

        /// <summary>
        /// Leaves SQLQuery as it is, where the Crystal control reads the report's SQL query into
        /// that property.
        /// </summary>
        public void RetrieveSQLQuery()
        {
        }

        public short RetrieveStoredProcParams() => 0;
    }
}
