' Console start of the sensor stand-in:
'   mono Dps485Device.exe PORT [IMAGE.sav] [serial=N] [hw=N] [proto=N] [fw=N] [cfg=N] [loader=N] [mv=N]
' PORT is the stand-in's end of a pty pair; each line on standard input sets the input voltage in mV.
' It serves until the pty pair closes.
Module Program
    Sub Main(args As String())
        Dim device As New Device(args(0), If(args.Length > 1 AndAlso Not args(1).Contains("="), args(1), ""))
        For Each arg In args
            Dim kv = arg.Split("="c)
            If kv.Length <> 2 Then Continue For
            Select Case kv(0)
                Case "serial" : device.SerialNumber = CInt(kv(1))
                Case "hw" : device.Hardware = CByte(kv(1))
                Case "proto" : device.Protocol = CByte(kv(1))
                Case "fw" : device.Firmware = CByte(kv(1))
                Case "cfg" : device.Config = CByte(kv(1))
                Case "loader" : device.LoaderVersion = CByte(kv(1))
                Case "mv" : device.InputMillivolts = CInt(kv(1))
            End Select
        Next
        Dim input As New Threading.Thread(
            Sub()
                Dim line = Console.ReadLine()
                While line IsNot Nothing
                    Dim mv As Integer
                    If Integer.TryParse(line.Trim(), mv) Then device.InputMillivolts = mv
                    line = Console.ReadLine()
                End While
            End Sub) With {.IsBackground = True}
        input.Start()
        device.Run()
    End Sub
End Module
