' Stands in for the VSTO runtime's Excel part (Microsoft.Office.Tools.Excel), the add-in's host:
' the factory behind the add-in's Globals.Factory.
Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly mRibbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return mRibbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel.Extensions

    ''' <summary>VSTO's extension methods live here; the add-in imports the namespace but calls none of them.</summary>
    Public Module ExcelExtensions
    End Module
End Namespace
