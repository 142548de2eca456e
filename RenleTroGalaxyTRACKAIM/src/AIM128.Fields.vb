Imports System.Globalization
Imports RenleTro.RFID.EPCglobal.TDS

Partial Public Class AIM128

    ''' <summary>
    ''' Create a tag from its fields. The filter value must map to an AIM AFI (SingleItem, Grouping
    ''' or Pallet) and the date is year-month-day text ("yyyy-M-d").
    ''' </summary>
    Public Sub New(ByVal FilterValue As FilterValues, ByVal ProcessCode As Byte, ByVal PaintCount As Byte, ByVal PartNumber As String, _
                   ByVal PlantCode As Byte, ByVal StationId As Byte, ByVal MfrDate As String, ByVal SerialNumber As UInt16)
        Me.New(FilterValueToGen2PC(FilterValue), EPCEncoding.CreateEPCDataArray(Functions.WordsForNumBits(NumBits)))
        Me.ProcessCode = ProcessCode
        Me.PaintCount = PaintCount
        Me.PartNumber = PartNumber
        Me.PlantCode = PlantCode
        Me.StationId = StationId
        Me.MfrDate = DateTime.ParseExact(MfrDate, "yyyy-M-d", CultureInfo.InvariantCulture)
        Me.SerialNumber = SerialNumber
    End Sub

    ''' <summary>
    ''' The class's strings are hidden and not part of this source; every one reads as empty text.
    ''' </summary>
    Private Shared Function _FS(ByVal Index As Integer) As String
        Return String.Empty
    End Function

End Class
