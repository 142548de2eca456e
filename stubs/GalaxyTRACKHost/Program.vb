' Stand-in for the GalaxyTRACK host server program.
'
'   mono GalaxyTRACKHost.exe [port] [data file]
'
' Listens on net.tcp://127.0.0.1:<port>/tcp (port 8732 when not given), prints each call it takes,
' and stops on Enter or Ctrl-C. The data file holds the tables it serves, one record a line, fields
' split by "|"; blank lines and lines starting with "#" are skipped:
'
'   Colors|<ColorCode>|<ColorDesc>|<ColorShortDesc>
'   PartDetail|<FromPart>|<ToPart>|<Description>|<ProcessCode>|<ColorCode>|<Status>
'   ProcessCodes|<ProcessCode>|<ProcessDesc>|<ProcessShortDesc>
'
' Without a data file the tables are empty. Part detail records carry no image. Mono catches Ctrl-C
' only on a terminal; elsewhere SIGINT ends the process at once, which also closes the listener.
Imports System.Globalization
Imports System.IO
Imports System.Threading

Public Module Program

  Const DefaultPort As Integer = 8732

  Public Function Main(ByVal Args As String()) As Integer
    Dim port As Integer = DefaultPort
    If Args.Length > 0 AndAlso Not (Integer.TryParse(Args(0), port) AndAlso port > 0 AndAlso port < 65536) Then
      Console.Error.WriteLine("usage: GalaxyTRACKHost.exe [port] [data file]")
      Return 2
    End If

    Dim colors As New List(Of ColorsRecord)
    Dim paint As New List(Of PartDetailRecord)
    Dim processCodes As New List(Of ProcessCodesRecord)
    If Args.Length > 1 Then
      Try
        ReadTables(Args(1), colors, paint, processCodes)
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is UnauthorizedAccessException
        Console.Error.WriteLine(ex.Message)
        Return 1
      End Try
    End If

    ' Hooked first: on a terminal, Mono's console driver sets the screen up when Ctrl-C is hooked.
    Dim stopping As New ManualResetEvent(False)
    AddHandler Console.CancelKeyPress, Sub(sender, e)
                                         e.Cancel = True
                                         stopping.Set()
                                       End Sub
    Using host As New GalaxyTRACKHost(colors, paint, processCodes)
      AddHandler host.Received, Sub(text) Console.WriteLine(text)
      host.Open(port)
      Console.WriteLine("{0} on {1}: {2} colours, {3} paint records, {4} process codes. Enter or Ctrl-C stops it.",
                        GalaxyTRACKHost.Version, GalaxyTRACKHost.AddressFor(port), colors.Count, paint.Count, processCodes.Count)

      ' At the end of standard input (none attached) only Ctrl-C stops the host.
      Dim keyboard As New Thread(Sub()
                                   If Console.ReadLine() IsNot Nothing Then stopping.Set()
                                 End Sub)
      keyboard.IsBackground = True
      keyboard.Start()
      stopping.WaitOne()
      Console.WriteLine("Stopping.")
    End Using
    Return 0
  End Function

  ''' <summary>Reads the data file described at the top of this file; a bad line is a FormatException.</summary>
  Public Sub ReadTables(ByVal FileName As String, ByVal Colors As List(Of ColorsRecord), ByVal Paint As List(Of PartDetailRecord), ByVal ProcessCodes As List(Of ProcessCodesRecord))
    Dim lineNumber As Integer = 0
    For Each line As String In File.ReadAllLines(FileName)
      lineNumber += 1
      If line.Trim() = "" OrElse line.TrimStart().StartsWith("#") Then Continue For
      Dim f As String() = line.Split("|"c).Select(Function(s) s.Trim()).ToArray()
      Dim Number As Func(Of Integer, Integer) =
        Function(i)
          Dim value As Integer
          If Not Integer.TryParse(f(i), NumberStyles.Integer, CultureInfo.InvariantCulture, value) Then
            Throw New FormatException(String.Format("{0} line {1}: field {2} is not a number.", FileName, lineNumber, i))
          End If
          Return value
        End Function
      Dim kinds As New Dictionary(Of String, Integer) From {{"Colors", 4}, {"PartDetail", 7}, {"ProcessCodes", 4}}
      If Not kinds.ContainsKey(f(0)) OrElse kinds(f(0)) <> f.Length Then
        Throw New FormatException(String.Format("{0} line {1}: not a Colors, PartDetail or ProcessCodes record with its fields.", FileName, lineNumber))
      End If
      Select Case f(0)
        Case "Colors"
          Colors.Add(New ColorsRecord() With {.ColorCode = Number(1), .ColorDesc = f(2), .ColorShortDesc = f(3)})
        Case "PartDetail"
          Paint.Add(New PartDetailRecord() With {.FromPart = f(1), .ToPart = f(2), .Description = f(3),
                    .ProcessCode = Number(4), .ColorCode = Number(5), .Status = Number(6), .Timestamp = Date.Now})
        Case "ProcessCodes"
          ProcessCodes.Add(New ProcessCodesRecord() With {.ProcessCode = Number(1), .ProcessDesc = f(2), .ProcessShortDesc = f(3)})
      End Select
    Next
  End Sub

End Module
