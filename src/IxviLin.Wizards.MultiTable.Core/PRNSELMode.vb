''' <summary>
''' Each mode selects the wizard pages and the has_layout/has_options flags stored.
''' </summary>
Public Enum PRNSELMode
 Print
 Export
 Import
 Generate
 Unknown
End Enum
