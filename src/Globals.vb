' The add-in's generated globals: the host's factory, through which Ribbon1 gets its controls.
Partial Friend NotInheritable Class Globals
    Friend Shared ReadOnly Factory As New Microsoft.Office.Tools.Excel.ApplicationFactory()
End Class

Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
