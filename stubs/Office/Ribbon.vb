' Stands in for the VSTO runtime's ribbon (Microsoft.Office.Tools.Ribbon) and Office's ribbon types
' (Microsoft.Office.Core), the add-in's host: the controls keep their labels, state and items, and
' raise Load or Click when the host asks them to.
Namespace Microsoft.Office.Core

    ''' <summary>
    ''' Each change to a label or to Enabled raises Changed, which the host's tool strip uses to
    ''' redraw that control. Click and Load come only from PerformClick and PerformLoad.
    ''' </summary>
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    Public Interface IRibbonUI
    End Interface
End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Interface IRibbonExtension
    End Interface

    Public Class RibbonUIEventArgs
        Inherits EventArgs

        Public Sub New(ByVal ui As Microsoft.Office.Core.IRibbonUI)
            RibbonUI = ui
        End Sub

        Public ReadOnly Property RibbonUI As Microsoft.Office.Core.IRibbonUI
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>What every tab, group and control has: a name, a label, and a Changed event for the host.</summary>
    Public MustInherit Class RibbonComponent
        Private mLabel As String = ""

        Public Event Changed As EventHandler

        Public Property Name As String

        Public Property Label As String
            Get
                Return mLabel
            End Get
            Set(ByVal value As String)
                mLabel = value
                OnChanged()
            End Set
        End Property

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Private mEnabled As Boolean = True

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                OnChanged()
            End Set
        End Property

        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What the host does when a person clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl

        ''' <summary>
        ''' Unlike VSTO, where a menu's items can change after load only when its Dynamic property
        ''' is set, this list can be changed at any time, though the host reads it only once, while
        ''' laying out the ribbon.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of RibbonControl)
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent

        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    ''' <summary>Makes the controls, and knows every ribbon made with it.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator()
        End Function

        Public Function CreateRibbonButtonGroup() As RibbonButtonGroup
            Return New RibbonButtonGroup()
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component
        Implements IRibbonExtension

        Private ReadOnly mFactory As RibbonFactory

        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Public Sub New(ByVal factory As RibbonFactory)
            mFactory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
            Get
                Return mFactory
            End Get
        End Property

        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        ''' <summary>What the host does when it shows the ribbon.</summary>
        Public Sub PerformLoad(ByVal ui As Microsoft.Office.Core.IRibbonUI)
            RaiseEvent Load(Me, New RibbonUIEventArgs(ui))
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly mFactory As RibbonFactory

        Public Sub New(ByVal factory As RibbonFactory)
            mFactory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            For Each ribbon As RibbonBase In mFactory.Ribbons
                If TypeOf ribbon Is T Then Return DirectCast(ribbon, T)
            Next
            Return Nothing
        End Function
    End Class
End Namespace
