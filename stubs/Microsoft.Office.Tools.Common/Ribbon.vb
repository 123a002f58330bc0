' Stand-in for the Office add-in runtime's ribbon classes (Microsoft.Office.Tools.Ribbon and the
' add-in's factory), which can't be had here. Only what the ElnoTra add-in and its host call: the
' factory that makes tabs, groups and buttons, RibbonBase with its Load event, the collection that
' hands out an add-in's ribbons, and buttons whose Click carries the control and its context (the
' Excel window). The host raises Load (PerformLoad) when it shows a ribbon and delivers clicks
' (PerformClick) with its window.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools.Excel
    ''' <summary>What an Excel add-in gets its ribbon factory from.</summary>
    Public Class ApplicationFactory
        Private ReadOnly _ribbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return _ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub

        Public ReadOnly Property Control As RibbonControl
    End Class

    Public Delegate Sub RibbonUIEventHandler(sender As Object, e As RibbonUIEventArgs)
    Public Delegate Sub RibbonControlEventHandler(sender As Object, e As RibbonControlEventArgs)

    ''' <summary>What tabs, groups and controls share: a name, a label and a visibility.</summary>
    Public MustInherit Class RibbonComponent
        Inherits Component

        Public Property Name As String = ""
        Public Property Label As String = ""
        Public Property Visible As Boolean = True

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent

        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        ''' <summary>The window whose ribbon the control was used in.</summary>
        Public Property Context As Object
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Property ScreenTip As String = ""
        Public Property SuperTip As String = ""

        Public Event Click As RibbonControlEventHandler

        ''' <summary>A click on this button in the ribbon of the given window.</summary>
        Public Sub PerformClick(context As Object)
            Me.Context = context
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonBase
        Inherits Component

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String = ""
        Public Property RibbonType As String = ""
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Public Event Load As RibbonUIEventHandler

        ''' <summary>Raised by the host when it shows the ribbon.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub
    End Class

    ''' <summary>An add-in's ribbons, each made on first request with the add-in's factory.</summary>
    Public Class RibbonCollectionBase
        Private ReadOnly _ribbons As New List(Of RibbonBase)

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory

        Protected Function GetRibbon(Of T As {RibbonBase, New})() As T
            Dim ribbon As T = _ribbons.OfType(Of T)().FirstOrDefault()
            If ribbon Is Nothing Then
                ribbon = New T()
                _ribbons.Add(ribbon)
            End If
            Return ribbon
        End Function
    End Class
End Namespace
