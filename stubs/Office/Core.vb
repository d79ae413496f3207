' Stand-in for Office's core library (Microsoft.Office.Core): only what the REINVENT add-in uses.
Namespace Microsoft.Office.Core

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace
