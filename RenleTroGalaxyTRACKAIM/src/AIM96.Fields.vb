Imports System.Globalization
Imports RenleTro.RFID.EPCglobal.TDS

Partial Public Class AIM96

  ''' <summary>
  ''' Format of each control and EPC word in the hex text handed to the tag factory.
  ''' </summary>
  Public Const AFIToHexFormatSpecifier As String = "X4"

  ''' <summary>
  ''' Create a tag from its fields. The filter value must map to an AIM AFI (SingleItem, Grouping
  ''' or Pallet) and the date is year-month-day text ("yyyy-M-d").
  ''' </summary>
  Public Sub New(ByVal FilterValue As FilterValues, ByVal ProcCode As ProcessCodes, ByVal PaintCount As Byte, _
      ByVal PartNumber As UInteger, ByVal PlantCode As Byte, ByVal StationId As Byte, _
      ByVal MfrDate As String, ByVal SerialNumber As UInt16)
    Me.New(FilterValueToGen2PC(FilterValue), EPCEncoding.CreateEPCDataArray(Functions.WordsForNumBits(NumBits)))
    Me.ProcCode = ProcCode
    Me.PaintCount = PaintCount
    Me.PartNumber = PartNumber
    Me.PlantCode = PlantCode
    Me.StationId = StationId
    Me.MfrDate = DateTime.ParseExact(MfrDate, "yyyy-M-d", CultureInfo.InvariantCulture)
    Me.SerialNumber = SerialNumber
  End Sub

  ''' <summary>
  ''' Manufacture date as MfrDateFormat text.
  ''' </summary>
  Public Function MfrDateToString() As String
    Return MfrDate.ToString(MfrDateFormat, CultureInfo.InvariantCulture)
  End Function

  ''' <summary>
  ''' urn:mellelio:tag:aim-96:filter.process.paint.part.plant.station.date.serial, in decimal with
  ''' the part number at least four digits long, as UriRegexPatternTag expects.
  ''' </summary>
  Public Overrides Function GetTagUriString() As String
    Return String.Format(CultureInfo.InvariantCulture, "{0}{1:D}.{2:D}.{3}.{4:D4}.{5}.{6}.{7}.{8}", _
      UriTagPrefix, FilterValue, ProcCode, PaintCount, PartNumber, PlantCode, StationId, MfrDateToString(), SerialNumber)
  End Function

End Class
