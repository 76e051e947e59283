' Stand-in for the VSTO runtime's add-in base (Microsoft.Office.Tools) and Excel's application factory
' (Microsoft.Office.Tools.Excel): what the host hands the add-in when it loads it.
Namespace Microsoft.Office.Tools.Excel
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools
    Public MustInherit Class AddInBase
        Private ReadOnly serviceProvider As IServiceProvider
        Public Event Startup As EventHandler

        Protected Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As IServiceProvider)
            Me.serviceProvider = serviceProvider
        End Sub

        Protected Overridable Sub Initialize()
        End Sub

        ''' <summary>The host's object of the given type, such as its Excel.Application.</summary>
        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal cookie As String) As T
            Return CType(serviceProvider.GetService(type), T)
        End Function

        ''' <summary>What the runtime does once it has created the add-in.</summary>
        Public Sub OnStartup()
            Initialize()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
