' Stands in for the VSTO runtime's Excel part (Microsoft.Office.Tools.Excel), the add-in's host:
' the factory behind the add-in's Globals.Factory, and the base of the add-in's ThisAddIn.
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

Namespace Microsoft.Office.Tools

    ''' <summary>
    ''' The base of an add-in's ThisAddIn. The host hands in its Application, raises Startup once the
    ''' add-in is loaded, and asks it for its ribbons once.
    ''' </summary>
    Public MustInherit Class AddInBase
        Private mRibbons As Microsoft.Office.Tools.Ribbon.IRibbonExtension()

        Public Event Startup As EventHandler

        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Function GetRibbons() As Microsoft.Office.Tools.Ribbon.IRibbonExtension()
            If mRibbons Is Nothing Then mRibbons = CreateRibbonObjects()
            Return mRibbons
        End Function

        Protected Overridable Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.IRibbonExtension()
            Return New Microsoft.Office.Tools.Ribbon.IRibbonExtension() {}
        End Function
    End Class
End Namespace
