' Holds one color entry as a serializable data contract whose three required members serialize in
' declared order; ToString joins them with pipes.
Imports System.Runtime.Serialization

<Serializable()> <DataContract()> Public Class ColorsRecord

    <DataMember(IsRequired:=True, Order:=0)> Public ColorCode As Integer
    <DataMember(IsRequired:=True, Order:=1)> Public ColorDesc As String
    <DataMember(IsRequired:=True, Order:=2)> Public ColorShortDesc As String

    Public Overrides Function ToString() As String
        Return String.Format("{0}|{1}|{2}", ColorCode, ColorDesc, ColorShortDesc)
    End Function

End Class
