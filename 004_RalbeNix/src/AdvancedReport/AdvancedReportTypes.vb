Namespace AdvancedReport
''' <summary>
''' A report the master creator can build: returns the definition (tables, fields, base SQL).
''' </summary>
Public Interface IAdvancedReportDefinitionProvider
    Function CreateDefinition() As AdvancedReportDefinition
End Interface

''' <summary>
''' How a filter's values are written into the SQL; any kind not named in FormatValue is text.
''' </summary>
Public Enum AdvancedReportValueKind
    Text
    Number
    [Date]
    BooleanValue
End Enum

Public Enum AdvancedReportComparison
    EqualTo
    NotEqualTo
    GreaterThanOrEqualTo
    LessThanOrEqualTo
    InList
End Enum
End Namespace
