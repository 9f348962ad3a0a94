// The CRDESIGNERCTRLLib types (the Crystal Reports designer control's interface and its enum)
// that AxCRDesignerCtrl.cs names but lacks, with the members it calls.
namespace CRDESIGNERCTRLLib
{
    public enum CRConvertDateTimeType
    {
        crConvertDateTimeToString = 0,
        crConvertDateTimeToDate = 1,
        crKeepDateTimeType = 2,
    }

    public interface ICRDesignerCtrl
    {
        void SaveReport(string reportName);
        bool DisplayFieldView { get; set; }
        bool DisplayToolbar { get; set; }
        bool UseIndexForSpeed { get; set; }
        bool TranslateDosStrings { get; set; }
        bool TranslateDosMemos { get; set; }
        CRConvertDateTimeType ConvertDateTimeType { get; set; }
        bool ConvertNullFieldToDefault { get; set; }
        bool CaseInsensitiveSQLData { get; set; }
        bool VerifyOnEveryPrint { get; set; }
        bool DisplayRulers { get; set; }
        bool EnableSnapToGrid { get; set; }
        bool DisplayGrid { get; set; }
        float GridSize { get; set; }
        bool DisplayHiddenSections { get; set; }
        object ReportInfoStream { get; }
        object ReportObject { get; set; }
        bool EnableHelp { get; set; }
    }
}
