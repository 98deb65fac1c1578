''' <summary>
''' Uses xUnit Fact and Theory tests to check how UserSetParameter derives values. Assigning PLC構成
''' fills the routing properties, assigning MCProtocol sets BinaryASCII, ActDatabits and CFrame, and
''' ActBaudRate converts text. Each test builds a fresh instance whose initializer sets the inputs
''' and gives the outputs non-default values. Only then does it assign the configuration or
''' protocol, so a derived value can be told apart from a leftover one.
''' </summary>
Public Class UserSetParameterTests

    ' Routing from the PLC configuration.
    <Fact>
    Public Sub MultidropConfigurationDerivesRouting()
        ' The inputs go in the initializer because the later PLC構成 assignment is the step expected
        ' to read them.
        Dim p As New UserSetParameter With {.中継局要求先IO番号 = &H3E0, .中継局要求先局番 = 4, .対象局局番 = 5}
        p.PLC構成 = UserSetParameter.EnumPLC構成.マルチドロップ接続単一ネットワーク内における
        ' The expected values are network 0 and unit 255, IO 992 / 16 = 62, and stations 4 and 5
        ' copied to ActConnectUnitNumber and ActSourceUnitNumber.
        Assert.Equal({0, 255, 62, 4, 5},
                     {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber, p.ActConnectUnitNumber, p.ActSourceUnitNumber})
    End Sub

    ' Protocol format.
    <Fact>
    Public Sub ProtocolFormatSetsAsciiOrBinary()
        Dim p As New UserSetParameter With {.CFrame = UserSetParameter.EnumCFrame.フレーム2C}
        p.MCProtocol = UserSetParameter.EnumMCProtocol.形式3
        Assert.False(p.BinaryASCII)
        Assert.Equal(7, p.ActDatabits)
        Assert.Equal(2, p.CFrame)
        ' Switching the same object to 形式5 must overwrite all three values from 形式3, so each
        ' assignment recomputes them rather than setting them once.
        p.MCProtocol = UserSetParameter.EnumMCProtocol.形式5
        Assert.True(p.BinaryASCII)
        Assert.Equal(8, p.ActDatabits)
        Assert.Equal(4, p.CFrame)
    End Sub

    ' Serial baud rate from text.
    <Fact>
    Public Sub BaudRateIsTakenAsText()
        ' "9600.4" is expected to read back as "9600", so the stored rate keeps no fractional
        ' part.
        Dim p As New UserSetParameter With {.ActBaudRate = "9600.4"}
        Assert.Equal("9600", p.ActBaudRate)
    End Sub

    <Fact>
    Public Sub BaudRateThatIsNotANumberKeepsTheOldRate()
        Dim p As New UserSetParameter With {.ActBaudRate = "115200"}
        ' A failed conversion throws, and the next assertion shows the earlier rate survives the
        ' failure.
        Assert.Throws(Of InvalidCastException)(Sub() p.ActBaudRate = "fast")
        Assert.Equal("115200", p.ActBaudRate)
    End Sub

    <Fact>
    Public Sub SingleCpuConfigurationResetsRouting()
        ' Every routing output is preset to 1 so the assertion proves each one is overwritten.
        Dim p As New UserSetParameter With {.ActNetworkNumber = 1, .ActUnitNumber = 1, .ActIONumber = 1,
                                            .ActConnectUnitNumber = 1, .ActSourceStation = 1, .ActSourceUnitNumber = 1}
        p.PLC構成 = UserSetParameter.EnumPLC構成.シングルCPU単一ネットワーク内における
        Assert.Equal({0, 255, 1023, 0, 0, 0}, {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber,
                                               p.ActConnectUnitNumber, p.ActSourceStation, p.ActSourceUnitNumber})
    End Sub

    ''' <summary>
    ''' With CPU type 0 the preset IO number 500 is expected to stay. Types 11–14 map to 992–995,
    ''' 21–24 to 976–979, 25–26 to 992–993 and 27–28 to 976–977. Network 0 and unit 255 are expected
    ''' for every row.
    ''' </summary>
    <Theory>
    <InlineData(0, 500)>
    <InlineData(10, 1023)>
    <InlineData(11, 992)>
    <InlineData(12, 993)>
    <InlineData(13, 994)>
    <InlineData(14, 995)>
    <InlineData(21, 976)>
    <InlineData(22, 977)>
    <InlineData(23, 978)>
    <InlineData(24, 979)>
    <InlineData(25, 992)>
    <InlineData(26, 993)>
    <InlineData(27, 976)>
    <InlineData(28, 977)>
    Public Sub MultiCpuConfigurationPicksIONumberByCpuType(cpuType As Byte, ioNumber As Integer)
        Dim p As New UserSetParameter With {.二重化マルチCPU種別 = cpuType, .ActIONumber = 500, .ActNetworkNumber = 9, .ActUnitNumber = 9}
        p.PLC構成 = UserSetParameter.EnumPLC構成.二重化またはマルチCPU単一ネットワーク内における
        Assert.Equal({0, 255, ioNumber}, {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber})
    End Sub

    <Fact>
    Public Sub MultidropConfigurationWithoutNumbersKeepsPreviousValues()
        ' No relay inputs are set here, so the expected values are just the presets 7, 8 and 9.
        Dim p As New UserSetParameter With {.ActIONumber = 7, .ActConnectUnitNumber = 8, .ActSourceUnitNumber = 9}
        p.PLC構成 = UserSetParameter.EnumPLC構成.マルチドロップ接続単一ネットワーク内における
        Assert.Equal({7, 8, 9}, {p.ActIONumber, p.ActConnectUnitNumber, p.ActSourceUnitNumber})
    End Sub

    ''' <summary>
    ''' In the row for configuration 4, network 3 is expected to become ActNetworkNumber with unit
    ''' 125. In the row for configuration 5, network is 0, unit is 126 and ActNetworkNumber stays at
    ''' the preset 9.
    ''' </summary>
    <Theory>
    <InlineData(4, 3, 125, 3)>
    <InlineData(5, 0, 126, 9)>
    Public Sub ManagingStationConfigurationsGiveUnit125Or126(config As Byte, network As Byte, unit As Integer, actNetwork As Integer)
        Dim p As New UserSetParameter With {.対象局ネットワーク番号 = network, .ActNetworkNumber = 9, .ActIONumber = 1, .ActConnectUnitNumber = 1}
        p.PLC構成 = config
        Assert.Equal({actNetwork, unit, 1023, 0},
                     {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber, p.ActConnectUnitNumber})
    End Sub

    <Fact>
    Public Sub OtherNetworkSingleCpuTakesNetworkAndPCNumber()
        ' The target network number 2 is expected in ActNetworkNumber and the PC number 3 in
        ' ActUnitNumber.
        Dim p As New UserSetParameter With {.対象局ネットワーク番号 = 2, .対象局PC番号 = 3, .ActIONumber = 1, .ActConnectUnitNumber = 1}
        p.PLC構成 = UserSetParameter.EnumPLC構成.シングルCPU他ネットワークの
        Assert.Equal({2, 3, 1023, 0}, {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber, p.ActConnectUnitNumber})
    End Sub

    ''' <summary>
    ''' 65535 is expected to leave the preset ActIONumber of 1 unchanged, while &amp;H3E0 gives 992
    ''' / 16 = 62.
    ''' </summary>
    <Theory>
    <InlineData(&H3E0, 62)>
    <InlineData(65535, 1)>
    Public Sub OtherNetworkMultidropDividesTheIONumberUnlessNotSet(io As Integer, expected As Integer)
        Dim p As New UserSetParameter With {.中継局ネットワーク番号 = 2, .中継局PC番号 = 3, .中継局要求先IO番号 = io, .中継局要求先局番 = 4, .対象局局番 = 5, .ActIONumber = 1}
        p.PLC構成 = UserSetParameter.EnumPLC構成.マルチドロップ接続他ネットワークの
        Assert.Equal({2, 3, expected, 4, 5},
                     {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber, p.ActConnectUnitNumber, p.ActSourceUnitNumber})
    End Sub

    <Fact>
    Public Sub ConfigurationOutsideOneToSevenDerivesNothing()
        Dim p As New UserSetParameter With {.対象局ネットワーク番号 = 2, .ActUnitNumber = 1, .ActIONumber = 1}
        ' The value 8 is stored as given, but nothing is derived. ActNetworkNumber keeps its
        ' default 0 even though the target network is 2.
        p.PLC構成 = 8
        Assert.Equal(8, p.PLC構成)
        Assert.Equal({0, 1, 1}, {p.ActNetworkNumber, p.ActUnitNumber, p.ActIONumber})
    End Sub

    ''' <summary>
    ''' Assigning a frame value keeps it in MCProtocol but is expected to leave BinaryASCII,
    ''' ActDatabits and CFrame as preset.
    ''' </summary>
    <Theory>
    <InlineData(UserSetParameter.EnumMCProtocol.フレーム3E)>
    <InlineData(UserSetParameter.EnumMCProtocol.フレーム4E)>
    Public Sub FramesLeaveTheFormatAsItWas(frame As Byte)
        Dim p As New UserSetParameter With {.BinaryASCII = False, .ActDatabits = 7, .CFrame = 2}
        p.MCProtocol = frame
        Assert.Equal(frame, p.MCProtocol)
        Assert.False(p.BinaryASCII)
        Assert.Equal({7, 2}, {p.ActDatabits, p.CFrame})
    End Sub

End Class
