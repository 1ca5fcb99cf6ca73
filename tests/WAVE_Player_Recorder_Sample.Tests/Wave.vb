' Forms and the WAVE_IN_FILE/WAVE_OUT_FILE variables are shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A 16-bit wave file's format and samples.
''' </summary>
Public Class Wave
    ''' <summary>
    ''' Filled by Read from the fmt chunk. They stay 0 if no fmt chunk comes before data.
    ''' </summary>
    Public Rate, Bits, Channels As Integer
    Public Samples As Short()

    ''' <summary>
    ''' Writes a mono 16-bit file of a 440 Hz tone at half of full scale, then silence.
    ''' </summary>
    Public Shared Function Tone(ByVal toneSeconds As Double, Optional ByVal silenceSeconds As Double = 0, Optional ByVal rate As Integer = 8000) As String
        ' Sized for tone plus silence: for example, Tone(0.5, 2) gives 20000 elements. The
        ' elements past the tone stay zero, which forms the silence.
        Dim samples(CInt(rate * (toneSeconds + silenceSeconds)) - 1) As Short
        For i As Integer = 0 To CInt(rate * toneSeconds) - 1
            ' An amplitude of 16000 is just under half of the 32767 maximum.
            samples(i) = CShort(16000 * Math.Sin(2 * Math.PI * 440 * i / rate))
        Next
        Dim path As String = TempFile()
        ' ASCII makes each Char of the chunk ids one byte.
        Using w As New BinaryWriter(File.Create(path), System.Text.Encoding.ASCII)
            ' The RIFF size is the file length minus 8: the 36 header bytes after it plus the
            ' data. The whole header is 44 bytes.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + samples.Length * 2) : w.Write("WAVEfmt ".ToCharArray())
            ' The fmt chunk is 16 bytes: PCM tag 1, one channel, the rate, rate × 2 bytes per
            ' second, block align 2, and 16 bits.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(rate) : w.Write(rate * 2) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write("data".ToCharArray()) : w.Write(samples.Length * 2)
            For Each s As Short In samples
                w.Write(s)
            Next
        End Using
        Return path
    End Function

    Public Shared Function Read(ByVal path As String) As Wave
        Using r As New BinaryReader(File.OpenRead(path), System.Text.Encoding.ASCII)
            Dim result As New Wave()
            ' Skips "RIFF", its size and "WAVE".
            r.ReadBytes(12)
            Do
                Dim id As New String(r.ReadChars(4))
                Dim size As Integer = r.ReadInt32()
                If id = "data" Then
                    ' The data size is in bytes, halved for 16-bit samples. Reading stops at data,
                    ' so later chunks are ignored.
                    result.Samples = Enumerable.Range(0, size \ 2).Select(Function(i) r.ReadInt16()).ToArray()
                    Return result
                End If
                ' Reads every chunk other than data whole, so the next id is aligned.
                Dim chunk As Byte() = r.ReadBytes(size)
                If id = "fmt " Then
                    ' Offsets within fmt: channels at 2, rate at 4, bits at 14.
                    result.Channels = BitConverter.ToInt16(chunk, 2)
                    result.Rate = BitConverter.ToInt32(chunk, 4)
                    result.Bits = BitConverter.ToInt16(chunk, 14)
                End If
            Loop
        End Using
    End Function

    Public Shared Function TempFile() As String
        ' A GUID name gives each call a separate file.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")
    End Function

    ''' <summary>
    ''' Pumps the message loop, through which the control's events arrive, for a while.
    ''' </summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        ' The condition is never true, so this pumps for the full time.
        PumpUntil(Function() False, milliseconds)
    End Sub

    Public Shared Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While Not done()
            ' A condition that is already true returns True at once. A timeout returns False for
            ' callers to assert on.
            If clock.ElapsedMilliseconds > milliseconds Then Return False
            ' Delivers the queued messages. The 10 ms sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return True
    End Function
End Class
