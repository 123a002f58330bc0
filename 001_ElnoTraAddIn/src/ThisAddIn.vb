''' <summary>
''' The add-in itself: Excel creates it with its application and calls Startup when it loads the
''' add-in; then it shows the add-in's Ribbons, raising each one's Load.
''' </summary>
Public Class ThisAddIn

    Public ReadOnly Property Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = application
    End Sub

    ''' <summary>
    ''' The ribbons this add-in adds to Excel, made through the add-in's ribbon factory on first
    ''' request.
    ''' </summary>
    Public ReadOnly Property Ribbons As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Get
            Return {Globals.Ribbons.DecisionRibbon}
        End Get
    End Property

    Public Sub Startup()
        Globals.ThisAddIn = Me
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
    End Sub

End Class

''' <summary>
''' What the add-in's classes share: the running add-in, its ribbons and the factory they are made
''' with.
''' </summary>
Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
    Friend Shared Ribbons As ThisRibbonCollection
    Friend Shared ReadOnly Factory As New Microsoft.Office.Tools.Excel.ApplicationFactory()
End Class
