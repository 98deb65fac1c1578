' Holds the connection settings for a link to a sequencer (serial port or Ethernet host and port,
' MC protocol format, timeouts and routing numbers) as plain properties with defaults. Two setters
' also rewrite other properties. Assigning PLC構成 recomputes the Act* network routing fields from
' the station, network and CPU-type properties. Assigning MCProtocol resets BinaryASCII,
' ActDatabits and, for 形式5, CFrame. Those source properties must be set before PLC構成 or
' MCProtocol, and a later direct write to a derived property overrides the setter's result.
Imports System.ComponentModel

Public Class UserSetParameter

    ''' <summary>
    ''' サムチェックや有効/無効
    ''' </summary>
    ''' <value><c>true</c> if [sum check rs232 c]; otherwise, <c>false</c>.</value>
    Public Property SumCheckRS232C As Boolean = False
    ''' <summary>
    ''' タイムアウト時にメッセージを表示するかしないか
    ''' </summary>
    ''' <value><c>true</c> if [time out message display]; otherwise, <c>false</c>.</value>
    Public Property TimeOutMessageDisplay As Boolean = True
    ''' <summary>
    ''' タイムアウト時のメッセージ.
    ''' </summary>
    ''' <value>The time out message.</value>
    Public Property TimeOutMessage As String = "タイムアウトしました。"
    ''' <summary>
    ''' リードライト時のタイムアウト時間.
    ''' </summary>
    ''' <value>The timeout.</value>
    Public Property TIMEOUT As UShort = 300

    ''' <summary>
    ''' デバッグモード
    ''' </summary>
    ''' <value><c>true</c> if [debug mode]; otherwise, <c>false</c>.</value>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property DebugMode As Boolean = False

    ''' <summary>
    ''' デバッグ時、値を画面表示する.
    ''' </summary>
    ''' <value><c>true</c> if [debug display]; otherwise, <c>false</c>.</value>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property DebugDisplay As Boolean = False

    ''' <summary>
    ''' 二重化マルチCPU種別
    ''' </summary>
    ''' <value>The 二重化マルチCPU種別.</value>
    Public Enum Enum二重化マルチCPU種別
        マルチ管理CPU = 10
        マルチ1号機CPU
        マルチ2号機CPU
        マルチ3号機CPU
        マルチ4号機CPU
        二重化CPU制御系 = 21
        二重化CPU待機系
        二重化CPUA系
        二重化CPUB系
        二重化CCLinkIE1号機
        二重化CCLinkIE2号機
        二重化CCLinkIE制御系
        二重化CCLinkIE待機系
    End Enum
    ''' <summary>
    ''' Stored as a raw Byte so that it can hold Enum二重化マルチCPU種別 values (10–14 and 21–28). The
    ''' default 0 matches no member, so the PLC構成 setter leaves ActIONumber unchanged until a real
    ''' CPU type is assigned.
    ''' </summary>
    Public Property 二重化マルチCPU種別 As Byte = 0

    ''' <summary>
    ''' アクセスしたい相手局の局番を指定する.
    ''' </summary>
    ''' <value>The 対象局局番.</value>
    Public Property 対象局局番 As Byte = 0
    ''' <summary>
    ''' シーケンサ側のPC番号
    ''' </summary>
    ''' <value>The 対象局PC番号.</value>
    Public Property 対象局PC番号 As Byte = 0
    ''' <summary>
    ''' 管理局よりの場合
    ''' </summary>
    ''' <value>The 中継局PC番号.</value>
    Public Property 中継局PC番号 As Byte = 0
    ''' <summary>
    ''' シーケンサ側のネットワーク番号
    ''' </summary>
    ''' <value>The 対象局ネットワーク番号.</value>
    Public Property 対象局ネットワーク番号 As Byte = 0
    ''' <summary>
    ''' 管理局よりの場合
    ''' </summary>
    ''' <value>The 中継局ネットワーク番号.</value>
    Public Property 中継局ネットワーク番号 As Byte = 0
    ''' <summary>
    ''' 中継局の時、中継局要求先局番
    ''' </summary>
    ''' <value>The 中継局要求先局番.</value>
    Public Property 中継局要求先局番 As Byte = 0
    ''' <summary>
    ''' 中継局の時、中継局要求先IO番号
    ''' </summary>
    ''' <value>The 中継局要求先IO番号.</value>
    Public Property 中継局要求先IO番号 As UShort = &HFFFF

    ''' <summary>
    ''' PLCの構成指定
    ''' </summary>
    Public Enum EnumPLC構成
        シングルCPU単一ネットワーク内における = 1
        二重化またはマルチCPU単一ネットワーク内における '3号機より前
        マルチドロップ接続単一ネットワーク内における
        設定管理局ネットワーク中継をしている
        現在管理局ネットワーク中継をしている
        シングルCPU他ネットワークの
        マルチドロップ接続他ネットワークの
    End Enum
    ''' <summary>
    ''' The default equals 1, which matches the property defaults in the network region, such as
    ''' ActUnitNumber 255 and ActIONumber 1023.
    ''' </summary>
    Private _PLC構成 As Byte = EnumPLC構成.シングルCPU単一ネットワーク内における
    Public Property PLC構成 As Byte
        Get
            Return _PLC構成
        End Get
        Set(value As Byte)
            _PLC構成 = value
            ' The value is stored before the Select runs, even if it is not an EnumPLC構成 member.
            ' An unknown value matches no Case and changes no routing field. Each Case writes only
            ' some of the Act* fields, so fields it skips keep whatever an earlier configuration
            ' left.
            Select Case value

                Case EnumPLC構成.シングルCPU単一ネットワーク内における
                    ActNetworkNumber = 0
                    ActUnitNumber = 255
                    ActIONumber = 1023
                    ActConnectUnitNumber = 0
                    ActSourceStation = 0
                    ActSourceUnitNumber = 0

                ' The I/O number is chosen from 二重化マルチCPU種別, which must already be set. For
                ' example, 12 (マルチ2号機CPU) gives ActIONumber 993. Both CC-Link IE 1号機/2号機 reuse the
                ' multi-CPU numbers 992/993, and the CC-Link IE control/standby types reuse
                ' 976/977.
                Case EnumPLC構成.二重化またはマルチCPU単一ネットワーク内における
                    ActNetworkNumber = 0
                    ActUnitNumber = 255
                    ActConnectUnitNumber = 0
                    'CPU種別
                    Select Case 二重化マルチCPU種別
                        Case Enum二重化マルチCPU種別.マルチ管理CPU
                            ActIONumber = 1023
                        Case Enum二重化マルチCPU種別.マルチ1号機CPU
                            ActIONumber = 992
                        Case Enum二重化マルチCPU種別.マルチ2号機CPU
                            ActIONumber = 993
                        Case Enum二重化マルチCPU種別.マルチ3号機CPU
                            ActIONumber = 994
                        Case Enum二重化マルチCPU種別.マルチ4号機CPU
                            ActIONumber = 995
                        Case Enum二重化マルチCPU種別.二重化CPU制御系
                            ActIONumber = 976
                        Case Enum二重化マルチCPU種別.二重化CPU待機系
                            ActIONumber = 977
                        Case Enum二重化マルチCPU種別.二重化CPUA系
                            ActIONumber = 978
                        Case Enum二重化マルチCPU種別.二重化CPUB系
                            ActIONumber = 979
                        Case Enum二重化マルチCPU種別.二重化CCLinkIE1号機
                            ActIONumber = 992
                        Case Enum二重化マルチCPU種別.二重化CCLinkIE2号機
                            ActIONumber = 993
                        Case Enum二重化マルチCPU種別.二重化CCLinkIE制御系
                            ActIONumber = 976
                        Case Enum二重化マルチCPU種別.二重化CCLinkIE待機系
                            ActIONumber = 977
                    End Select
                Case EnumPLC構成.マルチドロップ接続単一ネットワーク内における
                    ActNetworkNumber = 0
                    ActUnitNumber = 255
                    ' VB's / yields a Double, which is then converted to UShort. 992 gives 62
                    ' exactly, while 1000 gives 62.5, which VB's round-half-to-even conversion
                    ' stores as 62.
                    If 中継局要求先IO番号 <> 65535 Then ActIONumber = 中継局要求先IO番号 / 16
                    ' For a Byte, comparing with Nothing means comparing with 0. A zero station
                    ' number therefore leaves the previous ActConnectUnitNumber in place rather
                    ' than writing 0.
                    If 中継局要求先局番 <> Nothing Then ActConnectUnitNumber = 中継局要求先局番
                    If 対象局局番 <> Nothing Then ActSourceUnitNumber = 対象局局番

                ' The two relay cases differ only in the fixed unit number, 125 here and 126 in
                ' the next case. A zero 対象局ネットワーク番号 keeps the old ActNetworkNumber.
                Case EnumPLC構成.設定管理局ネットワーク中継をしている
                    If 対象局ネットワーク番号 <> Nothing Then ActNetworkNumber = 対象局ネットワーク番号
                    ActUnitNumber = 125
                    ActIONumber = 1023
                    ActConnectUnitNumber = 0

                Case EnumPLC構成.現在管理局ネットワーク中継をしている
                    If 対象局ネットワーク番号 <> Nothing Then ActNetworkNumber = 対象局ネットワーク番号
                    ActUnitNumber = 126
                    ActIONumber = 1023
                    ActConnectUnitNumber = 0

                Case EnumPLC構成.シングルCPU他ネットワークの
                    If 対象局ネットワーク番号 <> Nothing Then ActNetworkNumber = 対象局ネットワーク番号
                    If 対象局PC番号 <> Nothing Then ActUnitNumber = 対象局PC番号
                    ActIONumber = 1023
                    ActConnectUnitNumber = 0

                ' This case uses the relay station's network and PC numbers as the target, and the
                ' request-destination station and I/O number for the connect unit. The zero and
                ' 65535 guards work as in the single-network multidrop case.
                Case EnumPLC構成.マルチドロップ接続他ネットワークの
                    If 中継局ネットワーク番号 <> Nothing Then ActNetworkNumber = 中継局ネットワーク番号
                    If 中継局PC番号 <> Nothing Then ActUnitNumber = 中継局PC番号
                    ' 65535 means the IO number is not set, so ActIONumber keeps its previous value.
                    If 中継局要求先IO番号 <> 65535 Then ActIONumber = 中継局要求先IO番号 / 16
                    If 中継局要求先局番 <> Nothing Then ActConnectUnitNumber = 中継局要求先局番
                    If 対象局局番 <> Nothing Then ActSourceUnitNumber = 対象局局番
            End Select
        End Set
    End Property

    ''' <summary>
    ''' MCプロトコルタイプ
    ''' </summary>
    ''' <value>The mc protocol.</value>
    Public Enum EnumMCProtocol
        形式5 = 5
        形式4 = 4
        形式3 = 3
        形式2 = 2
        フレーム4E = 78
        フレーム3E = &H3E
    End Enum
    Private _MCProtocol As Byte = EnumMCProtocol.フレーム3E
    Public Property MCProtocol As Byte
        Get
            Return _MCProtocol
        End Get
        Set(value As Byte)
            _MCProtocol = value
            ' Only 形式2–5 trigger side effects. フレーム3E (62) and フレーム4E (78) are stored without
            ' touching BinaryASCII, ActDatabits or CFrame.
            Select Case value
                Case EnumMCProtocol.形式4, EnumMCProtocol.形式3, EnumMCProtocol.形式2
                    ' EnumBinaryASCII.ASCII (0) converts to False and Binary (-1) to True.
                    BinaryASCII = EnumBinaryASCII.ASCII
                    ActDatabits = EnumDatabits.bit7
                ' 形式5 forces binary mode with 8 data bits and the 4C frame. 形式2–4 force ASCII with
                ' 7 data bits but keep the current CFrame.
                Case EnumMCProtocol.形式5
                    BinaryASCII = EnumBinaryASCII.Binary
                    ActDatabits = EnumDatabits.bit8
                    CFrame = EnumCFrame.フレーム4C
            End Select
        End Set
    End Property
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Enum EnumCFrame
        フレーム2C = 2
        フレーム3C = 3
        フレーム4C = 4
    End Enum
    ''' <summary>
    ''' This is also the value that the 形式5 branch of MCProtocol assigns.
    ''' </summary>
    Public Property CFrame As Byte = EnumCFrame.フレーム4C

    ''' <summary>
    ''' CPUタイプ
    ''' </summary>
    Public Enum EnumQiQ
        Q = 1
        iQ = 2
    End Enum
    Public Property QiQ As Byte = EnumQiQ.Q

    ''' <summary>
    ''' プロトコルタイプ。
    ''' </summary>
    ''' <value><c>true</c> if [BinaryASCII]; otherwise, <c>false</c>.</value>
    Public Enum EnumBinaryASCII
        ASCII
        Binary = -1
    End Enum
    ''' <summary>
    ''' The default True matches EnumBinaryASCII.Binary, consistent with the 3E-frame default of
    ''' MCProtocol.
    ''' </summary>
    Public Property BinaryASCII As Boolean = True

#Region "ネットワーク構成設定"

    ''' <summary>
    ''' These fields are normally produced by the PLC構成 setter. Their defaults equal what that
    ''' setter writes for シングルCPU単一ネットワーク内における.
    ''' </summary>
    Public Property ActSourceStation As Byte = 0
    Public Property ActSourceUnitNumber As Byte = 0
    Public Property ActNetworkNumber As Byte = 0
    Public Property ActUnitNumber As Byte = 255
    Public Property ActIONumber As UShort = 1023
    Public Property ActConnectUnitNumber As Byte = 0

#End Region

    ''' <summary>
    ''' Ethernetで接続時のホストアドレスのIPアドレス
    ''' </summary>
    ''' <value>The ip address.</value>
    Public Property ActHostAddress As String = "192.168.1.11"
    Public Property ActPortNumber As Integer = 2000
    Public Property ActCPUTimeOut As UShort = 16

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property ActCpuType As UShort

    Public Property ActCOMPort As String = "COM1"
    ''' <summary>
    ''' The baud rate is kept as an Integer and exposed as a String. The default reads back as
    ''' "19200".
    ''' </summary>
    Private _ActBaudRate As Integer = EnumBaudRate.bps19200
    Public Property ActBaudRate As String
        Get
            Return CStr(_ActBaudRate)
        End Get
        Set(value As String)
            ' CInt accepts numeric text such as "9600". Text that cannot be converted throws
            ' InvalidCastException, and the stored rate then stays unchanged.
            _ActBaudRate = CInt(value)
        End Set
    End Property

    Public Enum EnumBaudRate As Integer
        bps9600 = 9600
        bps19200 = 19200
        bps115200 = 115200
    End Enum

    Public Enum EnumDatabits
        bit7 = 7
        bit8 = 8
    End Enum
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property ActDatabits As Byte = EnumDatabits.bit8

    ''' <summary>
    ''' The ordinal values 0–3 follow the same numbering as System.IO.Ports.StopBits.
    ''' </summary>
    Public Enum EnumStopbits
        [None]
        One
        Two
        OnePointFive
    End Enum
    Public Property ActStopbits As Byte = EnumStopbits.One

    ''' <summary>
    ''' The ordinals 0–4 line up with System.IO.Ports.Parity: None, Odd, Even, Mark, Space.
    ''' </summary>
    Public Enum EnumParity
        [Noneなし]
        [Odd奇数]
        [Even偶数]
        [Mark常に1のパリティ]
        [Space常に0のパリティ]
    End Enum
    Public Property ActParity As Byte = EnumParity.Even偶数

    Public Property ActDtrEnable As Boolean = False
    Public Property ActRtsEnable As Boolean = False

    ''' <summary>
    ''' The ordinals 0–3 line up with System.IO.Ports.Handshake. The default stored in ActHandShake
    ''' is 2, RequestToSend.
    ''' </summary>
    Public Enum EnumHandShake
        None
        XonXoff
        RequestToSend_RTS
        RTS_and_XonXoff
    End Enum
    Public Property ActHandShake As Byte = EnumHandShake.RequestToSend_RTS

    '応答データ正当性検査
    Public Enum Enum応答
        正常あり = 1
        正常なし
        異常終了
        通信不可 = 10
    End Enum

End Class
