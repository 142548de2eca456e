' Holds one part mapping as a data contract: required from-part, to-part and process code, plus
' optional description, color, status, timestamp and image. ToString joins from-part, to-part and
' description with pipes.
Imports System.Runtime.Serialization

<Serializable()> <DataContract()> Public Class PartDetailRecord

    <DataMember(IsRequired:=True, Order:=0)> Public FromPart As String
    <DataMember(IsRequired:=True, Order:=1)> Public ToPart As String
    <DataMember(IsRequired:=False, Order:=2)> Public Description As String
    <DataMember(IsRequired:=True, Order:=3)> Public ProcessCode As Integer
    <DataMember(IsRequired:=False, Order:=4)> Public ColorCode As Integer
    <DataMember(IsRequired:=False, Order:=5)> Public Status As Integer
    <DataMember(IsRequired:=False, Order:=6)> Public Timestamp As DateTime
    <DataMember(IsRequired:=False, Order:=7)> Public Image As Drawing.Image


    Public Sub SetImageFromByteArray(img() As Byte)
        ' Null or empty input leaves Image as Nothing. Any other bytes must decode as an image, or
        ' FromStream throws.
        Me.Image = Nothing
        If (img IsNot Nothing) AndAlso (img.Length <> 0) Then
            ' The image reads its stream for as long as it lives, so the stream stays open.
            Dim mStream As New System.IO.MemoryStream(img)
            Me.Image = System.Drawing.Image.FromStream(mStream)
        End If
    End Sub


    Public Overrides Function ToString() As String
        Return String.Format("{0}|{1}|{2}", FromPart, ToPart, Description)
    End Function

End Class
