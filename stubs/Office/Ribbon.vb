' Stand-in for the VSTO runtime's ribbon classes (Microsoft.Office.Tools.Ribbon): the controls that the
' add-in's ribbon designer creates, each a plain object that the host draws and whose Click it raises.
Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public Property Control As RibbonControl
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
        Public Function CreateRibbonButtonGroup() As RibbonButtonGroup
            Return New RibbonButtonGroup
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component
        Public Event Load As EventHandler(Of RibbonUIEventArgs)
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property RibbonType As String
        Public Property Name As String

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        ''' <summary>What Office does once the ribbon is built.</summary>
        Public Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public Class RibbonComponent
        Public Property Name As String
        Public Property Label As String
        ''' <summary>
        ''' SuspendLayout, ResumeLayout and PerformLayout have empty bodies in this stub; in VSTO
        ''' they pause and resume the control's layout logic while the designer code adds controls.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(ByVal performLayout As Boolean)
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

    Public Class RibbonControl
        Inherits RibbonComponent
        Public Property Enabled As Boolean = True
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click As EventHandler(Of RibbonControlEventArgs)
        Public Property ShowImage As Boolean
        Public Property Image As System.Drawing.Image

        ''' <summary>What Office does when the user clicks the button.</summary>
        Public Sub PerformClick()
            If Enabled Then RaiseEvent Click(Me, New RibbonControlEventArgs With {.Control = Me})
        End Sub
    End Class

    ''' <summary>
    ''' In this stub RibbonMenu derives from RibbonButton, so a menu here has Click and
    ''' PerformClick; in VSTO a RibbonMenu is a plain RibbonControl with no Click event.
    ''' </summary>
    Public Class RibbonMenu
        Inherits RibbonButton
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class
End Namespace
