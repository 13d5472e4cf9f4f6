' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the Excel
' enumeration members the program uses, with Excel's own numbers.
Namespace Microsoft.Office.Interop.Excel

    Public Enum Constants
        xlLeft = -4131
        xlCenter = -4108
        xlRight = -4152
        xlBottom = -4107
        xlContext = -5002
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlThemeColor
        xlThemeColorLight1 = 2
    End Enum

End Namespace
