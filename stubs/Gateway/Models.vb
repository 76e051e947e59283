' Stand-in for the SMS gateway: the records the stand-in keeps (accounts, sent messages, scheduled jobs).
Imports System.Collections.Specialized

Public Class Account
    Public Property User As String
    Public Property Password As String
    Public Property Balance As Integer
    Public Property Frozen As Boolean
    Public Property SenderIds As New List(Of String)
    ' Saved message templates in saved order: Key = name, Value = text.
    Public Property Templates As New List(Of KeyValuePair(Of String, String))
End Class

Public Class SentMessage
    Public Property User As String
    Public Property Mobile As String
    Public Property Message As String
    Public Property SenderName As String
    Public Property Tos As String
    Public Property Parts As Integer
    Public Property SentAt As DateTime
    ' Delivery status code: "1" delivered, "3" failed (see Get_Modes.asp).
    Public Property Status As String
End Class

Public Class ScheduledJob
    Public Property User As String
    Public Property Name As String
    Public Property DueAt As DateTime
    ' The sending request's form fields, sent as they are when the job falls due.
    Public Property Fields As NameValueCollection
    Public Property Unicode As Boolean
    Public Property Count As Integer
    ' "Waiting", "Sent" or "Failed".
    Public Property Status As String
End Class
