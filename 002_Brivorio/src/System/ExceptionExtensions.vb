Imports Brivorio
Imports System.Runtime.CompilerServices

Namespace Global.System
Public Module ExceptionExtensions
  ''' <summary>
  ''' Walks the InnerException chain and returns its innermost exception, so A wrapping B wrapping C
  ''' yields C; Nothing yields Nothing.
  ''' </summary>
  <Extension()>
  Function GetOriginalException(ByVal ex As Exception) As Exception
    Dim originalException = ex
    While ex IsNot Nothing
      originalException = ex
      ex = ex.InnerException
    End While
    Return originalException
  End Function

  ''' <summary>
  ''' Messages are listed outermost first; Nothing gives an empty list.
  ''' </summary>
  <Extension()>
  Function GetMessages(ByVal ex As Exception) As IEnumerable(Of String)
    Dim messages As New List(Of String)
    While ex IsNot Nothing
      messages.Add(ex.Message)
      ex = ex.InnerException
    End While
    Return messages
  End Function

  <Extension()>
  Function GetFullMessage(ByVal ex As Exception) As String
    ' Unlike GetMessages, ex must not be Nothing. Messages are joined by line breaks, outermost
    ' first.
    Dim buffer As New System.Text.StringBuilder(ex.Message)
    ' The builder already holds the outer message, so each line break goes between two messages
    ' and none trails the last.
    ex = ex.InnerException
    While ex IsNot Nothing
      buffer.AppendLine()
      buffer.Append(ex.Message)
      ex = ex.InnerException
    End While
    Return buffer.ToString
  End Function
End Module
End Namespace
