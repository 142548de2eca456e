' Holds one process code entry as a serializable data contract. Only the code is required, and
' ToString joins all three members with pipes.
Imports System.Runtime.Serialization

<Serializable()> <DataContract()> Public Class ProcessCodesRecord

    <DataMember(IsRequired:=True, Order:=0)> Public ProcessCode As Integer
    <DataMember(IsRequired:=False, Order:=1)> Public ProcessDesc As String
    <DataMember(IsRequired:=False, Order:=2)> Public ProcessShortDesc As String

    Public Overrides Function ToString() As String
        Return String.Format("{0}|{1}|{2}", ProcessCode, ProcessDesc, ProcessShortDesc)
    End Function

End Class
