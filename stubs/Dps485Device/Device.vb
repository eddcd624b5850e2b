' Stand-in for the DPS 485 pressure sensor (a device, not rebuilt here). It answers the program's
' serial protocol (shared protocol note) on one end of a pseudo-terminal pair, from a 3073-byte
' flash image in the program's .sav format, a serial number, four versions and an input voltage.
' Erases and writes change the image and are written back to the image file at once. After a reset,
' a 5A byte starts its boot loader, which takes a firmware file record by record (written beside the
' image as IMAGE.cod) and then reports the file's firmware version.
Public Class Device
    Public ReadOnly Image(3072) As Byte
    Public ImagePath As String
    Public SerialNumber As Integer = 1
    Public Hardware, Protocol, Firmware, Config, LoaderVersion As Byte
    Public InputMillivolts As Integer = 100
    Public SupplyMillivolts As Integer = 3300
    Private ReadOnly port As Stream
    ''' <summary>A sensor that stops answering, as when it is unplugged.</summary>
    Public Silent As Boolean
    Private ReadOnly rx As New List(Of Byte)
    Private afterReset, inLoader As Boolean
    ''' <summary>The firmware records taken since the loader was told to load; Nothing before.</summary>
    Private records As List(Of Byte)

    Public Sub New(portPath As String, imagePath As String)
        port = New FileStream(portPath, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Me.ImagePath = imagePath
        For i = 0 To Image.Length - 1
            Image(i) = &HFF
        Next
        If imagePath <> "" AndAlso File.Exists(imagePath) Then
            Dim saved = File.ReadAllBytes(imagePath)
            Array.Copy(saved, Image, Math.Min(saved.Length, Image.Length))
        End If
    End Sub

    ''' <summary>Serves the port until it closes.</summary>
    Public Sub Run()
        Dim buf(255) As Byte
        Do
            Dim n As Integer
            Try
                n = port.Read(buf, 0, buf.Length)
            Catch ex As IOException
                Exit Do
            End Try
            If n <= 0 Then Exit Do
            SyncLock Image
                For i = 0 To n - 1
                    rx.Add(buf(i))
                Next
                TakeFrames()
            End SyncLock
        Loop
    End Sub

    Private Shared Function Crc(data As IList(Of Byte), count As Integer) As Byte
        Dim c As Byte = 0
        For j = 0 To count - 1
            Dim b = data(j)
            For i = 0 To 7
                c = If(((b Xor c) And 1) <> 0, CByte((c >> 1) Xor &H8C), CByte(c >> 1))
                b >>= 1
            Next
        Next
        Return c
    End Function

    Private Sub TakeFrames()
        Do
            If inLoader Then
                If TakeLoaderBytes() Then Continue Do
                Exit Do
            End If
            If afterReset AndAlso rx.Count > 0 AndAlso rx(0) = &H5A Then
                inLoader = True
                Continue Do
            End If
            While rx.Count > 0 AndAlso rx(0) <> &H44
                rx.RemoveAt(0)
            End While
            If rx.Count < 4 Then Exit Do
            Dim length = rx(1)
            If rx.Count < length + 3 Then Exit Do
            If Crc(rx, length + 2) <> rx(length + 2) Then
                rx.RemoveAt(0)
                Continue Do
            End If
            Dim payload = rx.GetRange(2, length).ToArray()
            rx.RemoveRange(0, length + 3)
            afterReset = payload(0) = &HFF
            Answer(payload)
        Loop
    End Sub

    ''' <summary>Takes one step of the boot loader; False when it needs more bytes.</summary>
    Private Function TakeLoaderBytes() As Boolean
        If rx.Count = 0 Then Return False
        If records IsNot Nothing Then
            If rx.Count < rx(0) + 5 Then Return False
            Dim record = rx.GetRange(0, rx(0) + 5)
            rx.RemoveRange(0, record.Count)
            records.AddRange(record)
            Reply(&H3A)
            If record(0) = 0 Then
                Firmware = record(record.Count - 2)
                If ImagePath <> "" Then File.WriteAllBytes(ImagePath & ".cod", records.ToArray())
                records = Nothing
                inLoader = False
            End If
        ElseIf rx(0) = &H5A Then
            rx.RemoveAt(0)
            Reply(&H1D, Hardware, LoaderVersion, &HA6)
        ElseIf rx(0) = &H38 Then
            rx.RemoveAt(0)
            inLoader = False
        ElseIf rx(0) <> &H67 Then
            rx.RemoveAt(0)
        ElseIf rx.Count >= 4 Then
            If rx(3) = &H37 Then Erase1024(1024)
            rx.RemoveRange(0, 4)
            records = New List(Of Byte)
            Reply(&H63, &H3A)
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub Answer(p As Byte())
        Select Case p(0)
            Case &H80
                Send(&H80, 0, 0, 0, SerialNumber And &HFF, (SerialNumber >> 8) And &HFF, (SerialNumber >> 16) And &HFF,
                     &H1D, Hardware, Protocol, Firmware, Config)
            Case &H81
                Dim granted = (p(5) = Image(1026) And p(6) = Image(1027)) Or (Image(1026) = &HFF And Image(1027) = &HFF)
                Send(&H81, p(1), p(2), p(3), p(4), If(granted, p(5), 0), If(granted, p(6), 0))
            Case &H90
                Dim address = p(1) + p(2) * 256
                Dim reply As New List(Of Byte) From {&H90, p(1), p(2), p(3)}
                For i = address To Math.Min(address + p(3), Image.Length) - 1
                    reply.Add(Image(i))
                Next
                Send(reply.ToArray())
            Case &H91
                Erase1024(p(1) + p(2) * 256)
                Send(&H91, p(1), p(2))
            Case &H92
                Array.Copy(p, 4, Image, p(1) + p(2) * 256, p(3))
                Store()
                Send(&H92, p(1), p(2))
            Case &H71
                Dim reply(24) As Byte
                reply(0) = &H71
                BitConverter.GetBytes(InputMillivolts).CopyTo(reply, 13)
                BitConverter.GetBytes(InputMillivolts).CopyTo(reply, 17)
                BitConverter.GetBytes(SupplyMillivolts).CopyTo(reply, 21)
                Send(reply)
            Case &H70
                Erase1024(1024)
        End Select
    End Sub

    Private Sub Erase1024(address As Integer)
        For i = address To Math.Min(address + 1024, Image.Length) - 1
            Image(i) = &HFF
        Next
        Store()
    End Sub

    Private Sub Store()
        If ImagePath <> "" Then File.WriteAllBytes(ImagePath, Image)
    End Sub

    Private Sub Send(ParamArray payload As Integer())
        Dim frame As New List(Of Byte) From {&H45, CByte(payload.Length)}
        For Each b In payload
            frame.Add(CByte(b))
        Next
        frame.Add(Crc(frame, frame.Count))
        Reply(frame.ToArray())
    End Sub

    Private Sub Reply(ParamArray bytes As Byte())
        If Silent Then Return
        port.Write(bytes, 0, bytes.Length)
        port.Flush()
    End Sub

    Private Sub Send(payload As Byte())
        Send(Array.ConvertAll(payload, Function(b) CInt(b)))
    End Sub
End Class
