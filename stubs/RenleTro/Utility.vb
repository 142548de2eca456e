' Stand-in for RenleTro.Utility: array and XML helpers.
Imports System.IO
Imports System.Xml.Serialization

Namespace RenleTro.Utility

  Public NotInheritable Class ArrayEx

    Public Shared Function GetSubset(Of T)(ByVal Source As T(), ByVal StartIndex As Integer, ByVal Count As Integer) As T()
      Dim result(Count - 1) As T
      Array.Copy(Source, StartIndex, result, 0, Count)
      Return result
    End Function

    Public Shared Function Concat(Of T)(ByVal First As T(), ByVal Second As T()) As T()
      Dim result(First.Length + Second.Length - 1) As T
      First.CopyTo(result, 0)
      Second.CopyTo(result, First.Length)
      Return result
    End Function

    ''' <summary>
    ''' Formats every element with Format and joins them with Separator (a space unless given;
    ''' Nothing joins them with nothing between).
    ''' </summary>
    Public Shared Function AsString(Of T)(ByVal Values As T(), ByVal Format As String, Optional ByVal Separator As String = " ") As String
      Dim parts As New List(Of String)
      For Each value As T In Values
        Dim formattable As IFormattable = TryCast(value, IFormattable)
        parts.Add(If(formattable IsNot Nothing, formattable.ToString(Format, Nothing), value.ToString()))
      Next
      Return String.Join(If(Separator, String.Empty), parts)
    End Function

  End Class

  Public NotInheritable Class XmlHelper

    Public Shared Function XmlSerialize(Of T)(ByVal Value As T) As String
      Using writer As New StringWriter()
        Dim serializer As New XmlSerializer(GetType(T))
        serializer.Serialize(writer, Value)
        Return writer.ToString()
      End Using
    End Function

    Public Shared Function XmlDeserialize(Of T)(ByVal XmlText As String) As T
      Using reader As New StringReader(XmlText)
        Dim serializer As New XmlSerializer(GetType(T))
        Return DirectCast(serializer.Deserialize(reader), T)
      End Using
    End Function

  End Class

End Namespace
