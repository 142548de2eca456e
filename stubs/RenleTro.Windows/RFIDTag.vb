' Stand-in for the ThingMagic Gen2 (C1G2) tag record: one tag seen by the reader, made from its
' full EPC hex (the 4-hex-digit protocol-control word followed by the EPC words).
Namespace RenleTro.RFID.ThingMagic.C1G2

    Public Class RFIDTag

        Private ReadOnly mFullEPC As String

        ''' <summary>fullEpcHex: PC word + EPC words, upper-case hex without spaces.</summary>
        Friend Sub New(fullEpcHex As String)
            mFullEPC = fullEpcHex
        End Sub

        ''' <summary>The EPC words only (no PC), upper-case hex.</summary>
        Public ReadOnly Property TagDataHexString As String
            Get
                Return mFullEPC.Substring(4)
            End Get
        End Property

        ''' <summary>The PC word followed by the EPC words, upper-case hex.</summary>
        Public ReadOnly Property FullEPCHexString As String
            Get
                Return mFullEPC
            End Get
        End Property

    End Class

End Namespace
