Imports Microsoft.VisualBasic
Imports System

Namespace BackOffice

  ''' <summary>
  ''' Holds one received message built by ControlloSms from a reply item row, with the constructor
  ''' copying its four arguments.
  ''' </summary>
  Public Class recvSms
    Public Property id As Integer
    Public Property sender As String
    Public Property text As String
    Public Property [date] As DateTime

    Public Sub New(id As Integer, sender As String, text As String, [date] As DateTime)
      Me.id = id
      Me.sender = sender
      Me.text = text
      Me.[date] = [date]
    End Sub
  End Class

End Namespace
