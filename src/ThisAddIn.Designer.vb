' The add-in's generated part: how the host hands in its Application and gets the add-in's ribbons.
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.IRibbonExtension()
        Return New Microsoft.Office.Tools.Ribbon.IRibbonExtension() {New Ribbon1()}
    End Function
End Class

Partial Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn

    Friend Shared ReadOnly Property Ribbons As ThisRibbonCollection
        Get
            Return New ThisRibbonCollection(Factory.GetRibbonFactory())
        End Get
    End Property
End Class
