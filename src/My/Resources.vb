Imports System.IO

Namespace My.Resources
    ''' <summary>
    ''' The program's pictures and sounds, made in code: plain placeholder pictures and short
    ''' silent sounds. Each sound is a fresh stream, since playing reads it to the end.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        ''' <summary>
        ''' Builds a new w by h bitmap filled with back on each call. The Using block disposes the
        ''' Graphics before the bitmap is returned, and the bitmap then belongs to the caller.
        ''' </summary>
        Private Function picture(ByVal w As Integer, ByVal h As Integer, ByVal back As Color) As Bitmap
            Dim b As New Bitmap(w, h)
            Using g = Graphics.FromImage(b)
                g.Clear(back)
            End Using
            Return b
        End Function

        ''' <summary>0.05 s of silence: 8 kHz, 8 bit, mono PCM.</summary>
        Private Function silence() As Stream
            Dim s As New MemoryStream
            Dim w As New BinaryWriter(s)
            ' The RIFF size 36 + 400 counts everything after this field: 4 bytes of "WAVE", 8 of
            ' the fmt chunk header, 16 of fmt data and 8 of the data chunk header, which makes 36,
            ' plus the 400 sample bytes.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 400) : w.Write("WAVEfmt ".ToCharArray())
            ' The fmt chunk is 16 bytes long, with format 1 (PCM) and 1 channel at 8000 samples
            ' per second. The byte rate is 8000 because 8000 samples times 1 channel times 1 byte
            ' gives 8000.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000)
            ' With 1 byte per sample, 400 data bytes are 400 samples, and 400 / 8000 gives 0.05 s.
            w.Write(CShort(1)) : w.Write(CShort(8)) : w.Write("data".ToCharArray()) : w.Write(400)
            For i As Integer = 1 To 400
                ' In unsigned 8-bit PCM, 128 is the midpoint, so every sample is silent.
                w.Write(CByte(128))
            Next
            ' The stream is rewound so that a reader starts at the RIFF header and not at the end.
            s.Position = 0
            Return s
        End Function

        ''' <summary>
        ''' Each read builds a new bitmap, so two reads never give the same object.
        ''' </summary>
        Friend ReadOnly Property title As Bitmap
            Get
                Return picture(16, 16, Color.Navy)
            End Get
        End Property

        Friend ReadOnly Property button_cancel As Bitmap
            Get
                Return picture(32, 32, Color.Firebrick)
            End Get
        End Property

        Friend ReadOnly Property propaganda5 As Bitmap
            Get
                Return picture(64, 64, Color.SteelBlue)
            End Get
        End Property

        ''' <summary>
        ''' Each read gives a new stream at position 0.
        ''' </summary>
        Friend ReadOnly Property _end As Stream
            Get
                Return silence()
            End Get
        End Property

        Friend ReadOnly Property mouse_down As Stream
            Get
                Return silence()
            End Get
        End Property

        Friend ReadOnly Property mouse_move As Stream
            Get
                Return silence()
            End Get
        End Property
    End Module
End Namespace
