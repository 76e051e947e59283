''' <summary>
''' Progress window shown while a send runs; the send form writes its state into Label1.
''' </summary>
Public Class FrmDisplay

End Class
