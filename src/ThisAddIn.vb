Public Class ThisAddIn

    ''' <summary>
    ''' Hands the host's Excel instance to the ribbon and the forms.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        oApp = Me.Application
    End Sub

End Class
