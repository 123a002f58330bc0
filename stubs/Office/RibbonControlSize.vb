' Stand-in for Office's shared type library (office.dll), which can't be had here: only the
' ribbon control size that the ElnoTra add-in's ribbon sets.
Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace
