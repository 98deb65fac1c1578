''' <summary>
''' Demonstrates UserSetParameter on the console. A single instance gets routing inputs and then a
''' PLC構成 value for two configurations, and Show prints the routing properties after each one. The
''' protocol format, serial, Ethernet and time-out properties are printed at the end.
''' </summary>
Module Program

    Sub Main()
        ' The same instance is reused, so the multidrop case starts from whatever values the
        ' multi-CPU case left behind.
        Dim p As New UserSetParameter()

        ' A multi-CPU system: set the CPU type first, then the configuration.
        p.二重化マルチCPU種別 = UserSetParameter.Enum二重化マルチCPU種別.マルチ2号機CPU
        p.PLC構成 = UserSetParameter.EnumPLC構成.二重化またはマルチCPU単一ネットワーク内における
        Show("multi-CPU", p)

        ' A multidrop link: the request-destination IO number and stations, then the configuration.
        p.中継局要求先IO番号 = &H3E0
        p.中継局要求先局番 = 1
        p.対象局局番 = 2
        p.PLC構成 = UserSetParameter.EnumPLC構成.マルチドロップ接続単一ネットワーク内における
        Show("multidrop", p)

        p.MCProtocol = UserSetParameter.EnumMCProtocol.形式4
        ' The rate is given as text; the tests expect a fractional rate to read back as a whole
        ' number and non-numeric text to throw.
        p.ActBaudRate = "9600"
        Console.WriteLine($"format: MCProtocol={p.MCProtocol} BinaryASCII={p.BinaryASCII} ActDatabits={p.ActDatabits} CFrame={p.CFrame}")
        Console.WriteLine($"serial: {p.ActCOMPort} {p.ActBaudRate} bps, stop bits {p.ActStopbits}, parity {p.ActParity}, " &
                          $"DTR {p.ActDtrEnable}, RTS {p.ActRtsEnable}, handshake {p.ActHandShake}")
        Console.WriteLine($"ethernet: {p.ActHostAddress}:{p.ActPortNumber}, CPU time-out {p.ActCPUTimeOut}")
        Console.WriteLine($"time-out: {p.TIMEOUT} ({p.TimeOutMessage}, shown {p.TimeOutMessageDisplay}), sum check {p.SumCheckRS232C}")
    End Sub

    Sub Show(name As String, p As UserSetParameter)
        Console.WriteLine($"{name}: ActNetworkNumber={p.ActNetworkNumber} ActUnitNumber={p.ActUnitNumber} ActIONumber={p.ActIONumber} " &
                          $"ActConnectUnitNumber={p.ActConnectUnitNumber} ActSourceStation={p.ActSourceStation} ActSourceUnitNumber={p.ActSourceUnitNumber}")
    End Sub

End Module
