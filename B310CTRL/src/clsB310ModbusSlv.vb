Option Strict Off
Option Explicit On
''' <summary>
''' Modbus slave for one controller. ProcessMessage checks each incoming frame's address and CRC. It
''' serves function 3 through ReadRegister and functions 6 and 16 through WriteRegister; both map
''' register numbers onto the controller's loop properties, and WriteRegister also persists changes
''' through ScadaPort. A four-byte value spans two registers. It is split into words on reads and
''' rebuilt on writes through the shared pending-word fields, so a paired write must arrive even
''' address first, then odd.
''' </summary>
Friend Class clsB310ModbusSlv
    Implements System.IDisposable
    ''' <summary>
    ''' Controller whose loops back every mapped register. The constructor sets it and Dispose
    ''' clears it. After Dispose, any register access that touches it raises an exception, which the
    ''' register methods' Catch blocks log.
    ''' </summary>
    Private moController As clsB310Controller

    ''' <summary>
    ''' Address this slave answers to. ProcessMessage compares it with the first byte of every frame
    ''' and copies it into the first byte of its replies, so only values 0..255 can ever match a
    ''' frame.
    ''' </summary>
    Private miSlaveAddress As Integer
    ''' <summary>
    ''' Pending high word and its register number for two-register float writes. An even-address
    ''' write stores them, and the next odd-address write (Addr - 1 = WrRegAddr) combines them into
    ''' one four-byte value. The setpoint range and the additional-loop range share this single
    ''' slot. A second even write before the odd partner arrives therefore replaces the first one.
    ''' </summary>
    Private WrRegData, WrRegAddr As Integer

    ''' <summary>
    ''' Lookup tables for CalcCRC16. Each is indexed by the running high CRC byte XOR the next
    ''' message byte. InitializeCRCTables fills them once from the constructor, and only CalcCRC16
    ''' reads them afterwards.
    ''' </summary>
    Private HiCRC(255) As Byte
    Private LoCRC(255) As Byte

    Private Declare Sub CpySngToInt Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Short, ByRef Source As Single, ByVal Length As Long)
    Private Declare Sub CpyIntToSng Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Single, ByRef Source As UShort, ByVal Length As Long)

    Public Property SlaveAddress() As Integer
        Get
            SlaveAddress = miSlaveAddress
        End Get

        Set(ByVal Value As Integer)
            miSlaveAddress = Value
        End Set

    End Property
    ''' <summary>
    ''' Table-driven CRC over the first Len bytes of bArray, with both running bytes starting at
    ''' &amp;HFF. The result array is reallocated to two bytes, with the byte kept in CRCHi first.
    ''' ProcessMessage checks incoming frames and appends to replies in that same order. If Len
    ''' exceeds the array length, an IndexOutOfRangeException propagates, and ProcessMessage's Catch
    ''' turns it into no reply.
    ''' </summary>
    Private Sub CalcCRC16(ByVal bArray() As Byte, ByVal Len As Integer, ByRef bResult() As Byte)
        Dim Index As Integer
        Dim Idx As Integer
        Dim CRCHi, CRCLo As Byte

        CRCHi = &HFF
        CRCLo = &HFF

        For Idx = 0 To Len - 1
            ' Byte Xor Byte stays a Byte, so Index is always 0..255 and stays inside both
            ' 256-entry tables.
            Index = CRCHi Xor bArray(Idx)
            ' The previous low byte moves up into the high position, mixed with the high-table
            ' entry for this byte; the low byte comes straight from the low table.
            CRCHi = CRCLo Xor HiCRC(Index)
            CRCLo = LoCRC(Index)
        Next Idx

        ' bResult is ByRef, so this new two-element array replaces the caller's CRC variable on
        ' every call; the caller's earlier contents are discarded.
        ReDim bResult(1)
        bResult(0) = CRCHi
        bResult(1) = CRCLo

    End Sub
    ''' <summary>
    ''' Fills HiCRC and LoCRC with fixed 256-entry tables. The constructor calls it before any frame
    ''' can be processed, and CalcCRC16 gives correct checksums only after it has run.
    ''' </summary>
    Private Sub InitializeCRCTables()

        HiCRC(0) = 0
        HiCRC(1) = 193
        HiCRC(2) = 129
        HiCRC(3) = 64
        HiCRC(4) = 1
        HiCRC(5) = 192
        HiCRC(6) = 128
        HiCRC(7) = 65
        HiCRC(8) = 1
        HiCRC(9) = 192
        HiCRC(10) = 128
        HiCRC(11) = 65
        HiCRC(12) = 0
        HiCRC(13) = 193
        HiCRC(14) = 129
        HiCRC(15) = 64
        HiCRC(16) = 1
        HiCRC(17) = 192
        HiCRC(18) = 128
        HiCRC(19) = 65
        HiCRC(20) = 0
        HiCRC(21) = 193
        HiCRC(22) = 129
        HiCRC(23) = 64
        HiCRC(24) = 0
        HiCRC(25) = 193
        HiCRC(26) = 129
        HiCRC(27) = 64
        HiCRC(28) = 1
        HiCRC(29) = 192
        HiCRC(30) = 128
        HiCRC(31) = 65
        HiCRC(32) = 1
        HiCRC(33) = 192
        HiCRC(34) = 128
        HiCRC(35) = 65
        HiCRC(36) = 0
        HiCRC(37) = 193
        HiCRC(38) = 129
        HiCRC(39) = 64
        HiCRC(40) = 0
        HiCRC(41) = 193
        HiCRC(42) = 129
        HiCRC(43) = 64
        HiCRC(44) = 1
        HiCRC(45) = 192
        HiCRC(46) = 128
        HiCRC(47) = 65
        HiCRC(48) = 0
        HiCRC(49) = 193
        HiCRC(50) = 129
        HiCRC(51) = 64
        HiCRC(52) = 1
        HiCRC(53) = 192
        HiCRC(54) = 128
        HiCRC(55) = 65
        HiCRC(56) = 1
        HiCRC(57) = 192
        HiCRC(58) = 128
        HiCRC(59) = 65
        HiCRC(60) = 0
        HiCRC(61) = 193
        HiCRC(62) = 129
        HiCRC(63) = 64
        HiCRC(64) = 1
        HiCRC(65) = 192
        HiCRC(66) = 128
        HiCRC(67) = 65
        HiCRC(68) = 0
        HiCRC(69) = 193
        HiCRC(70) = 129
        HiCRC(71) = 64
        HiCRC(72) = 0
        HiCRC(73) = 193
        HiCRC(74) = 129
        HiCRC(75) = 64
        HiCRC(76) = 1
        HiCRC(77) = 192
        HiCRC(78) = 128
        HiCRC(79) = 65
        HiCRC(80) = 0
        HiCRC(81) = 193
        HiCRC(82) = 129
        HiCRC(83) = 64
        HiCRC(84) = 1
        HiCRC(85) = 192
        HiCRC(86) = 128
        HiCRC(87) = 65
        HiCRC(88) = 1
        HiCRC(89) = 192
        HiCRC(90) = 128
        HiCRC(91) = 65
        HiCRC(92) = 0
        HiCRC(93) = 193
        HiCRC(94) = 129
        HiCRC(95) = 64
        HiCRC(96) = 0
        HiCRC(97) = 193
        HiCRC(98) = 129
        HiCRC(99) = 64
        HiCRC(100) = 1
        HiCRC(101) = 192
        HiCRC(102) = 128
        HiCRC(103) = 65
        HiCRC(104) = 1
        HiCRC(105) = 192
        HiCRC(106) = 128
        HiCRC(107) = 65
        HiCRC(108) = 0
        HiCRC(109) = 193
        HiCRC(110) = 129
        HiCRC(111) = 64
        HiCRC(112) = 1
        HiCRC(113) = 192
        HiCRC(114) = 128
        HiCRC(115) = 65
        HiCRC(116) = 0
        HiCRC(117) = 193
        HiCRC(118) = 129
        HiCRC(119) = 64
        HiCRC(120) = 0
        HiCRC(121) = 193
        HiCRC(122) = 129
        HiCRC(123) = 64
        HiCRC(124) = 1
        HiCRC(125) = 192
        HiCRC(126) = 128
        HiCRC(127) = 65
        HiCRC(128) = 1
        HiCRC(129) = 192
        HiCRC(130) = 128
        HiCRC(131) = 65
        HiCRC(132) = 0
        HiCRC(133) = 193
        HiCRC(134) = 129
        HiCRC(135) = 64
        HiCRC(136) = 0
        HiCRC(137) = 193
        HiCRC(138) = 129
        HiCRC(139) = 64
        HiCRC(140) = 1
        HiCRC(141) = 192
        HiCRC(142) = 128
        HiCRC(143) = 65
        HiCRC(144) = 0
        HiCRC(145) = 193
        HiCRC(146) = 129
        HiCRC(147) = 64
        HiCRC(148) = 1
        HiCRC(149) = 192
        HiCRC(150) = 128
        HiCRC(151) = 65
        HiCRC(152) = 1
        HiCRC(153) = 192
        HiCRC(154) = 128
        HiCRC(155) = 65
        HiCRC(156) = 0
        HiCRC(157) = 193
        HiCRC(158) = 129
        HiCRC(159) = 64
        HiCRC(160) = 0
        HiCRC(161) = 193
        HiCRC(162) = 129
        HiCRC(163) = 64
        HiCRC(164) = 1
        HiCRC(165) = 192
        HiCRC(166) = 128
        HiCRC(167) = 65
        HiCRC(168) = 1
        HiCRC(169) = 192
        HiCRC(170) = 128
        HiCRC(171) = 65
        HiCRC(172) = 0
        HiCRC(173) = 193
        HiCRC(174) = 129
        HiCRC(175) = 64
        HiCRC(176) = 1
        HiCRC(177) = 192
        HiCRC(178) = 128
        HiCRC(179) = 65
        HiCRC(180) = 0
        HiCRC(181) = 193
        HiCRC(182) = 129
        HiCRC(183) = 64
        HiCRC(184) = 0
        HiCRC(185) = 193
        HiCRC(186) = 129
        HiCRC(187) = 64
        HiCRC(188) = 1
        HiCRC(189) = 192
        HiCRC(190) = 128
        HiCRC(191) = 65
        HiCRC(192) = 0
        HiCRC(193) = 193
        HiCRC(194) = 129
        HiCRC(195) = 64
        HiCRC(196) = 1
        HiCRC(197) = 192
        HiCRC(198) = 128
        HiCRC(199) = 65
        HiCRC(200) = 1
        HiCRC(201) = 192
        HiCRC(202) = 128
        HiCRC(203) = 65
        HiCRC(204) = 0
        HiCRC(205) = 193
        HiCRC(206) = 129
        HiCRC(207) = 64
        HiCRC(208) = 1
        HiCRC(209) = 192
        HiCRC(210) = 128
        HiCRC(211) = 65
        HiCRC(212) = 0
        HiCRC(213) = 193
        HiCRC(214) = 129
        HiCRC(215) = 64
        HiCRC(216) = 0
        HiCRC(217) = 193
        HiCRC(218) = 129
        HiCRC(219) = 64
        HiCRC(220) = 1
        HiCRC(221) = 192
        HiCRC(222) = 128
        HiCRC(223) = 65
        HiCRC(224) = 1
        HiCRC(225) = 192
        HiCRC(226) = 128
        HiCRC(227) = 65
        HiCRC(228) = 0
        HiCRC(229) = 193
        HiCRC(230) = 129
        HiCRC(231) = 64
        HiCRC(232) = 0
        HiCRC(233) = 193
        HiCRC(234) = 129
        HiCRC(235) = 64
        HiCRC(236) = 1
        HiCRC(237) = 192
        HiCRC(238) = 128
        HiCRC(239) = 65
        HiCRC(240) = 0
        HiCRC(241) = 193
        HiCRC(242) = 129
        HiCRC(243) = 64
        HiCRC(244) = 1
        HiCRC(245) = 192
        HiCRC(246) = 128
        HiCRC(247) = 65
        HiCRC(248) = 1
        HiCRC(249) = 192
        HiCRC(250) = 128
        HiCRC(251) = 65
        HiCRC(252) = 0
        HiCRC(253) = 193
        HiCRC(254) = 129
        HiCRC(255) = 64

        ' Each LoCRC entry pairs with the HiCRC entry at the same index; CalcCRC16 looks both up
        ' with one Index per message byte.
        LoCRC(0) = 0
        LoCRC(1) = 192
        LoCRC(2) = 193
        LoCRC(3) = 1
        LoCRC(4) = 195
        LoCRC(5) = 3
        LoCRC(6) = 2
        LoCRC(7) = 194
        LoCRC(8) = 198
        LoCRC(9) = 6
        LoCRC(10) = 7
        LoCRC(11) = 199
        LoCRC(12) = 5
        LoCRC(13) = 197
        LoCRC(14) = 196
        LoCRC(15) = 4
        LoCRC(16) = 204
        LoCRC(17) = 12
        LoCRC(18) = 13
        LoCRC(19) = 205
        LoCRC(20) = 15
        LoCRC(21) = 207
        LoCRC(22) = 206
        LoCRC(23) = 14
        LoCRC(24) = 10
        LoCRC(25) = 202
        LoCRC(26) = 203
        LoCRC(27) = 11
        LoCRC(28) = 201
        LoCRC(29) = 9
        LoCRC(30) = 8
        LoCRC(31) = 200
        LoCRC(32) = 216
        LoCRC(33) = 24
        LoCRC(34) = 25
        LoCRC(35) = 217
        LoCRC(36) = 27
        LoCRC(37) = 219
        LoCRC(38) = 218
        LoCRC(39) = 26
        LoCRC(40) = 30
        LoCRC(41) = 222
        LoCRC(42) = 223
        LoCRC(43) = 31
        LoCRC(44) = 221
        LoCRC(45) = 29
        LoCRC(46) = 28
        LoCRC(47) = 220
        LoCRC(48) = 20
        LoCRC(49) = 212
        LoCRC(50) = 213
        LoCRC(51) = 21
        LoCRC(52) = 215
        LoCRC(53) = 23
        LoCRC(54) = 22
        LoCRC(55) = 214
        LoCRC(56) = 210
        LoCRC(57) = 18
        LoCRC(58) = 19
        LoCRC(59) = 211
        LoCRC(60) = 17
        LoCRC(61) = 209
        LoCRC(62) = 208
        LoCRC(63) = 16
        LoCRC(64) = 240
        LoCRC(65) = 48
        LoCRC(66) = 49
        LoCRC(67) = 241
        LoCRC(68) = 51
        LoCRC(69) = 243
        LoCRC(70) = 242
        LoCRC(71) = 50
        LoCRC(72) = 54
        LoCRC(73) = 246
        LoCRC(74) = 247
        LoCRC(75) = 55
        LoCRC(76) = 245
        LoCRC(77) = 53
        LoCRC(78) = 52
        LoCRC(79) = 244
        LoCRC(80) = 60
        LoCRC(81) = 252
        LoCRC(82) = 253
        LoCRC(83) = 61
        LoCRC(84) = 255
        LoCRC(85) = 63
        LoCRC(86) = 62
        LoCRC(87) = 254
        LoCRC(88) = 250
        LoCRC(89) = 58
        LoCRC(90) = 59
        LoCRC(91) = 251
        LoCRC(92) = 57
        LoCRC(93) = 249
        LoCRC(94) = 248
        LoCRC(95) = 56
        LoCRC(96) = 40
        LoCRC(97) = 232
        LoCRC(98) = 233
        LoCRC(99) = 41
        LoCRC(100) = 235
        LoCRC(101) = 43
        LoCRC(102) = 42
        LoCRC(103) = 234
        LoCRC(104) = 238
        LoCRC(105) = 46
        LoCRC(106) = 47
        LoCRC(107) = 239
        LoCRC(108) = 45
        LoCRC(109) = 237
        LoCRC(110) = 236
        LoCRC(111) = 44
        LoCRC(112) = 228
        LoCRC(113) = 36
        LoCRC(114) = 37
        LoCRC(115) = 229
        LoCRC(116) = 39
        LoCRC(117) = 231
        LoCRC(118) = 230
        LoCRC(119) = 38
        LoCRC(120) = 34
        LoCRC(121) = 226
        LoCRC(122) = 227
        LoCRC(123) = 35
        LoCRC(124) = 225
        LoCRC(125) = 33
        LoCRC(126) = 32
        LoCRC(127) = 224
        LoCRC(128) = 160
        LoCRC(129) = 96
        LoCRC(130) = 97
        LoCRC(131) = 161
        LoCRC(132) = 99
        LoCRC(133) = 163
        LoCRC(134) = 162
        LoCRC(135) = 98
        LoCRC(136) = 102
        LoCRC(137) = 166
        LoCRC(138) = 167
        LoCRC(139) = 103
        LoCRC(140) = 165
        LoCRC(141) = 101
        LoCRC(142) = 100
        LoCRC(143) = 164
        LoCRC(144) = 108
        LoCRC(145) = 172
        LoCRC(146) = 173
        LoCRC(147) = 109
        LoCRC(148) = 175
        LoCRC(149) = 111
        LoCRC(150) = 110
        LoCRC(151) = 174
        LoCRC(152) = 170
        LoCRC(153) = 106
        LoCRC(154) = 107
        LoCRC(155) = 171
        LoCRC(156) = 105
        LoCRC(157) = 169
        LoCRC(158) = 168
        LoCRC(159) = 104
        LoCRC(160) = 120
        LoCRC(161) = 184
        LoCRC(162) = 185
        LoCRC(163) = 121
        LoCRC(164) = 187
        LoCRC(165) = 123
        LoCRC(166) = 122
        LoCRC(167) = 186
        LoCRC(168) = 190
        LoCRC(169) = 126
        LoCRC(170) = 127
        LoCRC(171) = 191
        LoCRC(172) = 125
        LoCRC(173) = 189
        LoCRC(174) = 188
        LoCRC(175) = 124
        LoCRC(176) = 180
        LoCRC(177) = 116
        LoCRC(178) = 117
        LoCRC(179) = 181
        LoCRC(180) = 119
        LoCRC(181) = 183
        LoCRC(182) = 182
        LoCRC(183) = 118
        LoCRC(184) = 114
        LoCRC(185) = 178
        LoCRC(186) = 179
        LoCRC(187) = 115
        LoCRC(188) = 177
        LoCRC(189) = 113
        LoCRC(190) = 112
        LoCRC(191) = 176
        LoCRC(192) = 80
        LoCRC(193) = 144
        LoCRC(194) = 145
        LoCRC(195) = 81
        LoCRC(196) = 147
        LoCRC(197) = 83
        LoCRC(198) = 82
        LoCRC(199) = 146
        LoCRC(200) = 150
        LoCRC(201) = 86
        LoCRC(202) = 87
        LoCRC(203) = 151
        LoCRC(204) = 85
        LoCRC(205) = 149
        LoCRC(206) = 148
        LoCRC(207) = 84
        LoCRC(208) = 156
        LoCRC(209) = 92
        LoCRC(210) = 93
        LoCRC(211) = 157
        LoCRC(212) = 95
        LoCRC(213) = 159
        LoCRC(214) = 158
        LoCRC(215) = 94
        LoCRC(216) = 90
        LoCRC(217) = 154
        LoCRC(218) = 155
        LoCRC(219) = 91
        LoCRC(220) = 153
        LoCRC(221) = 89
        LoCRC(222) = 88
        LoCRC(223) = 152
        LoCRC(224) = 136
        LoCRC(225) = 72
        LoCRC(226) = 73
        LoCRC(227) = 137
        LoCRC(228) = 75
        LoCRC(229) = 139
        LoCRC(230) = 138
        LoCRC(231) = 74
        LoCRC(232) = 78
        LoCRC(233) = 142
        LoCRC(234) = 143
        LoCRC(235) = 79
        LoCRC(236) = 141
        LoCRC(237) = 77
        LoCRC(238) = 76
        LoCRC(239) = 140
        LoCRC(240) = 68
        LoCRC(241) = 132
        LoCRC(242) = 133
        LoCRC(243) = 69
        LoCRC(244) = 135
        LoCRC(245) = 71
        LoCRC(246) = 70
        LoCRC(247) = 134
        LoCRC(248) = 130
        LoCRC(249) = 66
        LoCRC(250) = 67
        LoCRC(251) = 131
        LoCRC(252) = 65
        LoCRC(253) = 129
        LoCRC(254) = 128
        LoCRC(255) = 64
    End Sub
    ''' <summary>
    ''' Keeps the controller reference and builds the CRC tables. SlaveAddress is not set here and
    ''' stays 0 until assigned, so frames for other addresses are ignored until then.
    ''' </summary>
    Public Sub New(ByVal Ctrlr As clsB310Controller)

        moController = Ctrlr
        InitializeCRCTables()

    End Sub
    ''' <summary>
    ''' Dispose pattern: runs the overridable worker with True, then tells the garbage collector not
    ''' to finalize this object.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Releases only the controller reference, whichever flag value is passed; this class owns
    ''' nothing else.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        moController = Nothing

    End Sub
    ''' <summary>
    ''' Handles one complete frame and returns the reply bytes, or Nothing when no reply should be
    ''' sent: a frame for another address, a bad CRC, or any exception. The frame length comes from
    ''' the function code, not the buffer size. Bytes after the computed CRC position are ignored.
    ''' Every reply ends with a CRC over the bytes before it. Function 6 reuses the request's own
    ''' CRC; the others compute a fresh one with CalcCRC16.
    ''' </summary>
    Public Function ProcessMessage(ByVal Msg() As Byte) As Byte()
        Dim MsgLen As Integer          'Length of Recieved Message
        Dim Resp() As Byte             'Response Message
        Dim CRC() As Byte              'CRC for Recieved and Response Messages
        Dim Func As Integer            'Function
        Dim Addr As Integer
        Dim Num As Integer             'Number of data Words
        Dim Data As Integer
        Dim Idx As Integer

        Try

            'Set Initial Response Length to 2, (The CRC length)
            ReDim CRC(1)

            'Make sure message is for this address
            If Not Msg(0) = miSlaveAddress Then
                'else next slave's turn!

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Modbus Command - Other Address.")

                'Return nothing because there is no response from this addtess
                Return Nothing

            End If

            ' Msg(1) is the function code. A buffer shorter than two bytes throws here and the
            ' Catch returns Nothing.
            Func = Msg(1)
            ' Functions 3 and 6 have a fixed body: address, function, a two-byte register number
            ' and a two-byte count or value. The CRC therefore covers 6 bytes and is read from
            ' indices 6 and 7.
            If Func = 3 Or Func = 6 Then
                MsgLen = 6
            ElseIf Func = 16 Then
                ' For function 16, Msg(6) is the data byte count. Example: writing two registers
                ' carries 4 data bytes, so MsgLen = 11 and the CRC is compared at indices 11 and
                ' 12.
                MsgLen = 7 + Msg(6)
            Else
                ' Other functions take the CRC from the last two buffer bytes. An 8-byte buffer
                ' has UBound 7, so MsgLen = 6. This lets a well-formed but unsupported request
                ' still reach the exception reply below.
                MsgLen = UBound(Msg) - 1
            End If

            'check crc
            CalcCRC16(Msg, MsgLen, CRC)
            ' Both CRC bytes must match in order. A buffer shorter than MsgLen + 2 throws on the
            ' index, and the Catch again returns Nothing.
            If Not Msg(MsgLen) = CRC(0) Or Not Msg(MsgLen + 1) = CRC(1) Then
                'The CRC didn't match!

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Modbus Command - bad CRC.")

                'Return nothing because bad command will be ignored
                Return Nothing
            End If

            ' Starting register, big-endian: bytes &H0A, &H00 give 2560, the first register of the
            ' second current-value block.
            Addr = Msg(2) * 256 + Msg(3)

            If Func = 3 Then
                'Read Holding Registers

                Num = Msg(4) * 256 + Msg(5)

                'Set Initial Response Length
                MsgLen = Num * 2

                'Redim Response
                ReDim Resp(MsgLen + 3 + 1)

                ' Resp holds 3 header bytes, 2 * Num data bytes and 2 CRC bytes; its upper bound
                ' MsgLen + 4 is the last CRC byte.
                Resp(0) = miSlaveAddress            'Slave Address
                Resp(1) = 3                         'Function Code
                ' The byte count is two per register. When Num is above 127 it no longer fits a
                ' Byte; this assignment then overflows, and the Catch returns no reply.
                Resp(2) = MsgLen                    'Number of Bytes

                ' Reads consecutive registers from Addr. Num = 0 skips the loop and returns a
                ' reply with byte count 0. Example: count 2 from register 0 returns loop 0's
                ' current value, high word then low word.
                For Idx = 0 To Num - 1
                    ' The mask keeps the low 16 bits, so a negative register result such as -1 is
                    ' sent as &HFFFF.
                    Data = ReadRegister(Addr + Idx) And &HFFFF&
                    ' High byte first: a register value of &H3F80 goes out as &H3F, &H80.
                    Resp(Idx * 2 + 3) = Data \ 256      'High Byte
                    Resp(Idx * 2 + 4) = Data Mod 256    'Low Byte
                Next Idx

                'Add crc
                CalcCRC16(Resp, MsgLen + 3, CRC)
                Resp(MsgLen + 3) = CRC(0)              '3= standard offset into packet header 
                Resp(MsgLen + 4) = CRC(1)
                ProcessMessage = Resp

            ElseIf Func = 6 Then
                'Write Single Register

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Hex Cmd: " + ByteArrToHex(Msg))

                ' New register value, big-endian in bytes 4 and 5.
                Data = Msg(4) * 256 + Msg(5)

                ' A single write to an even float register only stores a pending word in
                ' WriteRegister. That float changes only when a second function 6 frame writes the
                ' next odd register.
                WriteRegister(Addr, Data)

                ' The reply echoes the request. Its bytes 6 and 7 already hold the request's valid
                ' CRC, so no new CRC is needed.
                Resp = Msg
                ' Drops any bytes after the CRC. Any request that got this far has at least 8
                ' bytes, since the CRC check read indices 6 and 7.
                ReDim Preserve Resp(7)
                ProcessMessage = Resp

            ElseIf Func = 16 Then
                'Write Holding Registers

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Hex Cmd: " + ByteArrToHex(Msg))

                ' Register count; data word Idx is read from indices 7 + 2 * Idx and 8 + 2 * Idx.
                ' If the count asks for more words than the buffer holds, earlier registers are
                ' already written when the index error sends control to the Catch. That Catch
                ' returns Nothing, so those writes stay unacknowledged.
                Num = Msg(4) * 256 + Msg(5)

                ' Ascending order means each even float register is written before its odd
                ' partner, which is the pairing WriteRegister requires.
                For Idx = 0 To Num - 1
                    Data = Msg(Idx * 2 + 7) * 256 + Msg(Idx * 2 + 8)
                    WriteRegister(Addr + Idx, Data)
                Next Idx

                ' The function 16 reply echoes the starting register and count, then adds a fresh
                ' CRC, for 8 bytes in total.
                ReDim Resp(7)
                Resp(0) = miSlaveAddress            'Slave Address
                Resp(1) = 16                        'Function Code
                Resp(2) = Msg(2)                    'Start Address High
                Resp(3) = Msg(3)                    'Start Address Low
                Resp(4) = Msg(4)                    'Number of Points High
                Resp(5) = Msg(5)                    'Number of Points Low

                ' The CRC covers the six header bytes just copied.
                CalcCRC16(Resp, 6, CRC)
                Resp(6) = CRC(0)
                Resp(7) = CRC(1)
                ProcessMessage = Resp

            Else
                'Unsupported function

                ReDim Resp(4)

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Modbus Command - Unsupported Function.")

                Resp(0) = miSlaveAddress
                ' When Func is above 127, 128 + Func overflows the Byte. The Catch then returns
                ' Nothing instead of an exception reply.
                Resp(1) = 128 + Func                'Add 128 to func to get exception code
                Resp(2) = 1                         'Error Code 01 = Unsupported Function Code

                ' The exception reply is 5 bytes: address, function + 128, code, and a CRC over
                ' the first three.
                CalcCRC16(Resp, 3, CRC)
                Resp(3) = CRC(0)
                Resp(4) = CRC(1)
                ProcessMessage = Resp

            End If

        Catch ex As Exception

            ' Any failure yields no reply, so the master sees silence, the same as for a wrong
            ' address or a bad CRC.
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString + " " + ex.StackTrace)

            ProcessMessage = Nothing

        End Try


    End Function
    ''' <summary>
    ''' Maps one register number to a value taken from the controller. A four-byte value uses two
    ''' registers per loop, even holding the high word and odd the low word. Text uses one register
    ''' per character, holding its Asc code, and flags and integers use one register. Unmapped
    ''' numbers read 0. Every branch assigns the result as its last step, so an exception is logged
    ''' and the function returns 0. Example: register 5 is loop 2's current value, low word.
    ''' </summary>
    Private Function ReadRegister(ByVal Addr As Integer) As Integer

        Try
            Dim Lp As Integer
            Dim Idx As Integer
            Dim Fld, ldev As Integer
            Dim Ret As String
            Dim Mem16(1) As Short
            Dim Mem8(3) As Byte
            Dim mode As clsB310Loop.ContMode
            Dim md As String

            ' Registers 0..63: current value, two registers for each of 32 loops, loop = Addr \ 2.
            If Addr < 64 Then
                'Current Value
                Lp = Addr \ 2
                ' BitConverter.GetBytes gives little-endian bytes on the usual hosts, so bytes 0-1
                ' are the low word. Example: 1.0 as a Single is 00 00 80 3F, so the even register
                ' reads &H3F80 and the odd one reads 0.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).CurrValue)
                ' Addr differs from Addr rounded down to even only when it is odd.
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 2560 And Addr < 2560 + 64 Then
                'Current Value plus faceplates
                Lp = (Addr - 2560) \ 2
                ' Same layout as 0..63. The parity test still uses Addr itself, which works
                ' because the block starts at the even number 2560.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).CurrValue)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 64 And Addr < 128 Then
                'Setpoint
                Lp = (Addr - 64) \ 2
                ' Setpoints occupy 64..127 with the same word split. This is the only two-register
                ' read block that WriteRegister also accepts, as an even-then-odd pair.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).SetPoint)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 128 And Addr < 192 Then
                'Output Percent
                Lp = (Addr - 128) \ 2
                ' Output percent uses the same two-register layout. WriteRegister has no branch
                ' for 128..255, so writes there are ignored.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).OutPercent)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 192 And Addr < 256 Then
                'I Variable
                Lp = (Addr - 192) \ 2
                ' Integral term, loop = (Addr - 192) \ 2, same split.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).Integral)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 384 And Addr < 448 Then
                'Calibration Span Gain
                Lp = (Addr - 384) \ 2
                ' Span gain uses the same layout. Registers 256..383 fall through to the final
                ' Else and read 0, and writes to 384..511 are ignored.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).CalSpanGain)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 448 And Addr < 512 Then
                'Calibration Zero Knob Standard
                Lp = (Addr - 448) \ 2
                ' Zero standard, loop = (Addr - 448) \ 2, same split.
                Mem8 = System.BitConverter.GetBytes(moController.Loops(Lp).ZeroStandard)
                If Not Addr = (Addr \ 2) * 2 Then
                    'odd address (low word)
                    ReadRegister = Mem8(0) + (&H100 * Mem8(1))
                Else
                    'even address (high word)
                    ReadRegister = Mem8(2) + (&H100 * Mem8(3))
                End If

            ElseIf Addr >= 512 And Addr < 640 Then
                'Units
                Lp = (Addr - 512) \ 4
                ' Units: four registers per loop, 32 loops. Idx is the 1-based character position
                ' for Mid. Example: register 517 is loop 1, character 2.
                Idx = (Addr - 512) Mod 4 + 1
                Ret = moController.Loops(Lp).Units
                ' Shorter unit text is padded with spaces, which read as 32. Only the first four
                ' characters of longer text are reachable.
                If Len(Ret) < 4 Then
                    Ret = Ret & Space(4 - Len(Ret))
                End If
                ' One character per register, sent as its character code.
                ReadRegister = Asc(Mid(Ret, Idx, 1))

            ElseIf Addr = 640 Then
                'Lock OIT 
                If moController.OITLocked = True Then
                    'Locked
                    ReadRegister = 1
                Else
                    'Unlocked
                    ReadRegister = 0
                End If

            ElseIf Addr >= 642 And Addr < 674 Then
                'RawInput 
                Lp = (Addr - 642)
                ' Raw input: one register per loop for loops 0..31. Registers 641, 674 and 675 are
                ' unmapped and read 0.
                ReadRegister = moController.Loops(Lp).RawInput

            ElseIf Addr >= 676 And Addr < 708 Then
                'Input Offset
                Lp = (Addr - 676)
                ' Input offset, one register per loop for 676..707.
                ReadRegister = moController.Loops(Lp).InputOffset

            ElseIf Addr >= 708 And Addr < 740 Then
                'Supervisory Shutdown
                Lp = (Addr - 708)
                ' Supervisory shutdown, one register per loop for 708..739. WriteRegister accepts
                ' the same range.
                ReadRegister = moController.Loops(Lp).SupvShutDown

            ElseIf Addr >= 740 And Addr < 1252 Then
                'Loop Names
                Lp = (Addr - 740) \ 16
                ' Loop names: 16 registers per loop, 32 loops, covering 740..1251. Example:
                ' register 757 has offset 17, so it is loop 1, character 2.
                Idx = (Addr - 740) Mod 16 + 1
                If moController.Loops(Lp).Active Then
                    Ret = moController.Loops(Lp).LpName
                    'strip off output name if it's in here
                    Fld = InStr(Ret, "(")
                    ' Text from the first "(" onward is dropped, so "Acid(P1)" reads as "Acid". A
                    ' "(" in the first position is kept, because Fld must be above 1.
                    If Fld > 1 Then Ret = Microsoft.VisualBasic.Left(Ret, Fld - 1)
                    ' Padded to 16 characters; only the first 16 characters of a longer name are
                    ' reachable.
                    If Len(Ret) < 16 Then Ret = Ret & Space(16 - Len(Ret))
                Else
                    ' Inactive loops report a placeholder with the loop number; loop 7 reads
                    ' "NoLp7" followed by 11 spaces.
                    Ret = "NoLp" + CStr(Lp)
                    Ret = Ret & Space(16 - Len(Ret))
                End If
                ReadRegister = Asc(Mid(Ret, Idx, 1))

            ElseIf Addr >= 1268 And Addr < 1268 + 256 Then
                'Mode (LoopType & Primary Device)
                Lp = (Addr - 1268) \ 8
                ' Mode text: 8 registers per loop, 32 loops, covering 1268..1523. Registers
                ' 1252..1267 are unmapped and read 0.
                Idx = (Addr - 1268) Mod 8 + 1

                mode = moController.Loops(Lp).ControlMode
                Fld = moController.Loops(Lp).LoopType
                ldev = moController.Loops(Lp).OutputADevice

                ' Priority order: supervisory shutdown beats Off, and both beat a cascade. A
                ' CascadeFrom of 0..31 then shows the source loop's name before any mode text. Any
                ' other CascadeFrom value, such as 32 or -1, falls through to the mode checks.
                If moController.Loops(Lp).SupvShutDown Then
                    md = "ShutDn"
                ElseIf mode = clsB310Loop.ContMode.CM_OFF Then
                    md = "Off"
                ElseIf moController.Loops(Lp).CascadeFrom >= 0 And moController.Loops(Lp).CascadeFrom < 32 Then
                    ' The source name is used untrimmed, unlike the name registers. Only its first
                    ' 8 characters are reachable through the 8 mode registers.
                    md = moController.Loops(moController.Loops(Lp).CascadeFrom).LpName
                ElseIf mode = clsB310Loop.ContMode.CM_AUTO Then
                    md = "Auto"
                ElseIf mode = clsB310Loop.ContMode.CM_FOAM Then
                    md = "Foam"
                ElseIf mode = clsB310Loop.ContMode.CM_MANUAL Then
                    md = "Manual"
                ElseIf mode = clsB310Loop.ContMode.CM_WET_ON Then
                    md = "WetOn"
                ElseIf mode = clsB310Loop.ContMode.CM_WET_OFF Then
                    md = "WetOff"
                ElseIf mode = clsB310Loop.ContMode.CM_4GAS Then
                    md = "4Gas"
                ElseIf mode = clsB310Loop.ContMode.CM_O2_ENRH Then
                    md = "O2Enrh"
                ElseIf mode = clsB310Loop.ContMode.CM_SPARGE Then
                    md = "Demand"
                ElseIf mode = clsB310Loop.ContMode.CM_MIX Then
                    md = "Mix"
                ElseIf mode = clsB310Loop.ContMode.CM_COA Then
                    ' In these mixed-gas modes, an O2 loop reads "Off" when its output A device
                    ' matches the listed number. That number is 1 for COA and NH3OA, 0 for NOA,
                    ' and 0 or 3 for O2N2.
                    If Fld = clsB310Loop.LpType.LT_O2 And ldev = 1 Then
                        md = "Off"
                    Else
                        md = "3Gas"
                    End If
                ElseIf mode = clsB310Loop.ContMode.CM_NH3OA Then
                    If Fld = clsB310Loop.LpType.LT_O2 And ldev = 1 Then
                        md = "Off"
                    Else
                        md = "3Gas"
                    End If
                ElseIf mode = clsB310Loop.ContMode.CM_NOA Then
                    If Fld = clsB310Loop.LpType.LT_O2 And ldev = 0 Then
                        md = "Off"
                    Else
                        md = "3Gas"
                    End If
                ElseIf mode = clsB310Loop.ContMode.CM_O2N2 Then
                    If Fld = clsB310Loop.LpType.LT_O2 And (ldev = 0 Or ldev = 3) Then
                        md = "Off"
                    Else
                        md = "2Gas"
                    End If
                ElseIf mode = clsB310Loop.ContMode.CM_LVL2_DRY Then
                    md = "Lv2Dry"
                ElseIf mode = clsB310Loop.ContMode.CM_LVL3_WET Then
                    md = "Lv3Wet"
                ElseIf mode = clsB310Loop.ContMode.CM_ON Then
                    ' CM_ON reads the same text as CM_AUTO.
                    md = "Auto"
                Else
                    ' An unlisted mode reads as eight spaces.
                    md = Space(8)
                End If

                If Len(md) < 8 Then md = md + Space(8 - Len(md))
                ' Idx is 1..8, so Mid always finds a character in the padded text.
                ReadRegister = Asc(Mid$(md, Idx, 1))

            ElseIf Addr >= 2624 And Addr < 2624 + 80 Then
                'Controller Name
                Idx = Addr - 2624 + 1

                ' Controller block: five 16-character fields joined into 80 characters, one per
                ' register. The fields are unit name, type text, main version, bus version and
                ' blanks. Example: register 2640 gives Idx 17, the first character of the type
                ' text.
                Ret = moController.UnitName
                ' Truncating or padding each field to exactly 16 keeps the fields at fixed offsets
                ' 1, 17, 33, 49 and 65.
                If Len(Ret) >= 16 Then
                    Ret = Microsoft.VisualBasic.Left(Ret, 16)
                Else
                    Ret = Ret + Space(16 - Len(Ret))
                End If

                ' Unit Name
                md = Ret

                ' Unit type name
                If moController.UnitType = 0 Then
                    ' Type numbers 0..3 map to fixed text; any other number reads "Unknown".
                    Ret = "BF310"
                ElseIf moController.UnitType = 1 Then
                    Ret = "BF415"
                ElseIf moController.UnitType = 2 Then
                    Ret = "BF510"
                ElseIf moController.UnitType = 3 Then
                    Ret = "CGBLU"
                Else
                    Ret = "Unknown"
                End If
                If Len(Ret) >= 16 Then
                    Ret = Microsoft.VisualBasic.Left(Ret, 16)
                Else
                    Ret = Ret + Space(16 - Len(Ret))
                End If
                md = md + Ret

                'Software version
                Ret = moController.MainVersion
                If Len(Ret) >= 16 Then
                    Ret = Microsoft.VisualBasic.Left(Ret, 16)
                Else
                    Ret = Ret + Space(16 - Len(Ret))
                End If
                md = md + Ret

                'Model name
                Ret = moController.ControlBus.Version
                ' Fourth field: the control bus's version string.
                If Len(Ret) >= 16 Then
                    Ret = Microsoft.VisualBasic.Left(Ret, 16)
                Else
                    Ret = Ret + Space(16 - Len(Ret))
                End If
                md = md + Ret

                'add extra spaces
                md = md + Space(16)

                'Write out one byte (good for 80 registers = 160 bytes)
                ReadRegister = Asc(Mid$(md, Idx, 1))

            Else
                ' Unmapped register numbers read 0.
                ReadRegister = 0
            End If

        Catch ex As Exception

            ' The exception is logged and the function returns 0, because no branch has assigned
            ' its result before the failing step.
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString + " " + ex.StackTrace)

        End Try

    End Function
    ''' <summary>
    ''' Applies one 16-bit register write to the controller. The lock, supervisory shutdown and the
    ''' 1536..2559 loop block act on a single register. Setpoints (64..127) and the 2816..4095 block
    ''' take a float split over an even-then-odd pair. Most fields change only when the value
    ''' differs and are then persisted through ScadaPort. Unmapped registers are ignored. Exceptions
    ''' are logged and not re-raised, so ProcessMessage still acknowledges the write.
    ''' </summary>
    Private Sub WriteRegister(ByVal Addr As Integer, ByVal Data As Integer)
        Try


            Dim Fld As Integer
            Dim Lp As Integer
            Dim Mem8(3) As Byte
            Dim Value As Single

            'SUPVERVISORY LOCKOUT BIT 640

            If Addr = 640 Then
                'Lock OIT 
                If Data.ToString = 0 Then
                    ' Zero unlocks; any other value locks.
                    moController.OITLocked = False
                Else
                    moController.OITLocked = True
                End If

            ElseIf Addr >= 64 And Addr < 64 + 64 Then
                'Setpoint
                Lp = (Addr - 64) \ 2
                ' An even register only stores its word and register number, then leaves. An odd
                ' register is used only if the previous stored address is exactly one below it.
                ' Otherwise it is dropped, though WrRegAddr is still updated, so a lone repeat of
                ' an odd write also does nothing.
                If Addr = (Addr \ 2) * 2 Then
                    'even address, hold data for next address
                    WrRegData = Data
                    WrRegAddr = Addr
                    Exit Sub
                ElseIf (Addr - 1) = WrRegAddr Then

                    'Concatenate High/Low Data Into Mem8().

                    Mem8(0) = Data Mod &H100
                    ' Mirrors ReadRegister's split: the odd register's word fills bytes 0-1 and
                    ' the pending even word fills bytes 2-3. Example: &H42C8 to register 64, then
                    ' &H0000 to 65, gives bytes 00 00 C8 42, a setpoint of 100.0 for loop 0.
                    Mem8(1) = Data \ &H100
                    Mem8(2) = WrRegData Mod &H100
                    Mem8(3) = WrRegData \ &H100

                    Value = System.BitConverter.ToSingle(Mem8, 0)

                    ' The setpoint is applied even when unchanged, and no ScadaPort.SaveDBValue
                    ' call follows, unlike the 2816 block.
                    moController.Loops(Lp).SetPoint = Value
                    If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Modbus change setpoint loop " + CStr(Lp) + " Setpoint " + CStr(Value))
                End If

                'Save New Register Address for the Next Call
                WrRegAddr = Addr


            ElseIf Addr >= 708 And Addr < 708 + 32 Then
                'Supervisory Shutdown
                Lp = (Addr - 708)
                ' Applied directly, with no change check and no SaveDBValue call.
                moController.Loops(Lp).SupvShutDown = Data.ToString

            ElseIf Addr >= 1536 And Addr < 1536 + 1024 Then
                'Enhanced Loop Data
                Lp = (Addr - 1536) \ &H20
                ' Enhanced block: 32 registers per loop. Example: register 1573 has offset 37, so
                ' it is loop 1, field 5 (control mode). Only fields 5, 9, 10, 11, 15, 21, 22 and
                ' 23 act; other fields are ignored. ReadRegister has no branch for this block, so
                ' these registers read back 0.
                Fld = (Addr - 1536) Mod &H20
                If Fld = 5 Then
                    'Control Mode
                    If Not moController.Loops(Lp).ControlMode = Data Then
                        ' Gas loops share one mode. Every other gas loop receives the value first,
                        ' and this loop is set last. Of those saves, only this loop's passes True.
                        If moController.Loops(Lp).LoopType = clsB310Loop.LpType.LT_GAS Then
                            'all gas loops get this update
                            Dim Gas As Integer
                            For Gas = 0 To 31
                                ' Skips Lp so that the loop being written is handled after the
                                ' loop.
                                If moController.Loops(Gas).LoopType = clsB310Loop.LpType.LT_GAS And Not Gas = Lp Then
                                    'another gas loop
                                    moController.Loops(Gas).ControlMode = Data
                                    Call ScadaPort.SaveDBValue(moController, Gas, "ControlMode", Data.ToString)
                                End If
                            Next Gas
                            moController.Loops(Lp).ControlMode = Data
                            Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", Data.ToString, True)
                        ElseIf moController.Loops(Lp).GetMixLoopGas(Lp) >= 0 Then
                            'if this loop gas a mix then set other mixes to the new mode
                            Dim Mix As Integer
                            ' Mix loops behave the same way: each other loop whose GetMixLoopGas,
                            ' called with its own index, returns 0 or more takes the new mode.
                            For Mix = 0 To 31
                                If moController.Loops(Mix).GetMixLoopGas(Mix) >= 0 And Not Mix = Lp Then
                                    moController.Loops(Mix).ControlMode = Data
                                    Call ScadaPort.SaveDBValue(moController, Mix, "ControlMode", Data.ToString)
                                End If
                            Next Mix
                            moController.Loops(Lp).ControlMode = Data
                            Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", Data.ToString, True)
                        ElseIf moController.Loops(Lp).LoopType = clsB310Loop.LpType.LT_FS_PUMP Or moController.Loops(Lp).LoopType = clsB310Loop.LpType.LT_VSPUMP Then
                            'pump - translate from old modes to new
                            'VolAdd and VolDene is a pump mode
                            Select Case Data
                                ' Pump codes: 0 means Off. 2 picks a manual or volume mode from
                                ' PumpAssign, and other assignments leave the mode unchanged. 19
                                ' and 20 set a volume mode and also rewrite and save PumpAssign.
                                ' Any other code leaves ControlMode as it was, but the save below
                                ' still runs.
                                Case 0
                                    'Off
                                    moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_OFF
                                Case 2
                                    'Manual
                                    Select Case moController.Loops(Lp).PumpAssign
                                        Case 0, 1, 2
                                            'manual
                                            moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_MANUAL
                                        Case 6
                                            'VolAdd
                                            moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_VOLADD
                                        Case 7
                                            'Volume (harvest)
                                            moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_VOLHRV
                                    End Select
                                Case 19
                                    'VolAdd
                                    moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_VOLADD
                                    'set jumper directly because it's pretty obscure
                                    moController.Loops(Lp).PumpAssign = 6
                                    Call ScadaPort.SaveDBValue(moController, Lp, "PumpAsgn", "6")
                                Case 20
                                    'Volume (harvest)
                                    moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_VOLHRV
                                    'set jumper directly because it's pretty obscure
                                    moController.Loops(Lp).PumpAssign = 7
                                    Call ScadaPort.SaveDBValue(moController, Lp, "PumpAsgn", "7")
                            End Select
                            ' Saves the translated mode, which may differ from the raw register
                            ' value.
                            Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", moController.Loops(Lp).ControlMode, True)
                        Else
                            'normal
                            moController.Loops(Lp).ControlMode = Data
                            ' Every other loop type takes the register value as the mode
                            ' unchanged.
                            Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", Data.ToString, True)
                        End If
                    End If
                ElseIf Fld = 9 Then
                    'Output Action
                    If Not moController.Loops(Lp).OutputAction = Data Then
                        ' Values 0..6 map to actions. Any other value leaves the action unchanged,
                        ' but the save below still records the raw value.
                        Select Case Data
                            Case 0
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_DIRECT
                            Case 1
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_DIRECT_W_EN
                            Case 2
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_REVERSE
                            Case 3
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_CENTER_OFF
                            Case 4
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_2CH_DIRECT
                            Case 5
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_2CH_COMP
                            Case 6
                                moController.Loops(Lp).OutputAction = clsB310Loop.Action.AC_2CH_OVERLP
                        End Select
                        Call ScadaPort.SaveDBValue(moController, Lp, "OutputAction", Data.ToString, True)
                    End If
                ElseIf Fld = 10 Then
                    'Cascade Enable
                    If Not Data = 0 And Not moController.Loops(Lp).CascadeEnable Then
                        ' Any nonzero value enables cascading. A save happens only when the flag
                        ' actually changes.
                        moController.Loops(Lp).CascadeEnable = True
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeEnable", Data.ToString, True)
                    ElseIf Data = 0 And moController.Loops(Lp).CascadeEnable Then
                        moController.Loops(Lp).CascadeEnable = False
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeEnable", Data.ToString, True)
                    End If
                ElseIf Fld = 11 Then
                    'Cascade From Loop
                    If Not moController.Loops(Lp).CascadeFrom = Data Then
                        ' Stored as a raw loop index. ReadRegister's mode text names a source only
                        ' for 0..31, and a register value can never be negative here.
                        moController.Loops(Lp).CascadeFrom = Data
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeFrom", Data.ToString, True)
                    End If
                ElseIf Fld = 15 Then
                    '4 - 20 output
                    If Not moController.Loops(Lp).PWMPeriod = Data Then
                        ' Saved under PWMPeriod whenever the value differs.
                        moController.Loops(Lp).PWMPeriod = Data
                        Call ScadaPort.SaveDBValue(moController, Lp, "PWMPeriod", Data.ToString, True)
                    End If
                ElseIf Fld = 21 Then
                    'Pump Mode
                    If Not moController.Loops(Lp).PumpMode = Data Then
                        ' Pump mode and control mode both take the value, but only ControlMode is
                        ' saved.
                        moController.Loops(Lp).PumpMode = Data
                        moController.Loops(Lp).ControlMode = Data  'pump and control mode are the same
                        Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", Data.ToString, True)
                    End If
                ElseIf Fld = 22 Then
                    'Pump Assignment
                    If Not moController.Loops(Lp).PumpAssign = Data Then

                        'If a cascade update and save the db values
                        Try

                            ' Rebuilds the cascade from scratch: the source is cleared to -1,
                            ' cascading is disabled, and the input device is released before the
                            ' assignment-specific setup. An exception inside is logged only, and
                            ' the saves after the Try still run with whatever state was reached.
                            Dim par As Integer = Data

                            'Release cascade input device and disable cascade
                            moController.Loops(Lp).CascadeFrom = -1
                            moController.Loops(Lp).CascadeEnable = False

                            'Release any input device assigned to this loop.
                            moController.Loops(Lp).ReleaseInputDevice()

                            '******   replace       'Pump Assignment
                            moController.Loops(Lp).PumpAssign = par

                            'Check for specific form of control
                            Select Case par
                                ' Assignment 0 sets the output multiplier to 100 and leaves
                                ' cascading off.
                                Case 0
                                    'none, (aux pump assignment)
                                    moController.Loops(Lp).OutputMult = 100
                                    'leave it off
                                Case 1
                                    'acid (ph high limit)
                                    Dim Lp2 As Integer
                                    ' Acid uses the first pH loop flagged Primary as its source,
                                    ' with gain -1 and limits 0..100. With no such loop, cascading
                                    ' stays off and the source stays -1.
                                    For Lp2 = 0 To 31
                                        If moController.Loops(Lp2).LoopType = clsB310Loop.LpType.LT_PH Then
                                            'primary
                                            If moController.Loops(Lp2).Primary Then
                                                moController.Loops(Lp).CascadeFrom = Lp2
                                                moController.Loops(Lp).CascadeLoLim = 0
                                                moController.Loops(Lp).CascadeHiLim = 100
                                                moController.Loops(Lp).CascadeOffset = 0
                                                moController.Loops(Lp).CascadeGain = -1
                                                moController.Loops(Lp).CascadeEnable = True
                                                moController.Loops(Lp).CascLinear = True
                                                'found primary
                                                Exit For
                                            End If
                                        End If
                                    Next Lp2
                                Case 2
                                    'base (ph low limit)
                                    Dim Lp2 As Integer
                                    ' Base uses the same search as acid but with gain +1.
                                    For Lp2 = 0 To 31
                                        If moController.Loops(Lp2).LoopType = clsB310Loop.LpType.LT_PH Then
                                            'primary
                                            If moController.Loops(Lp2).Primary Then
                                                moController.Loops(Lp).CascadeFrom = Lp2
                                                moController.Loops(Lp).CascadeLoLim = 0
                                                moController.Loops(Lp).CascadeHiLim = 100
                                                moController.Loops(Lp).CascadeOffset = 0
                                                moController.Loops(Lp).CascadeGain = 1
                                                moController.Loops(Lp).CascadeEnable = True
                                                moController.Loops(Lp).CascLinear = True
                                                'found primary
                                                Exit For
                                            End If
                                        End If
                                    Next Lp2
                                Case 3
                                    'foam
                                    moController.Loops(Lp).OutputMult = 100
                                    ' Assignments 3..5 cascade from 32, outside the 0..31 loop
                                    ' range, so ReadRegister's mode text shows a mode rather than
                                    ' a source name. The mode is switched only when the loop is
                                    ' not Off. Assignments above 5 get only the reset done above.
                                    moController.Loops(Lp).CascadeFrom = 32
                                    moController.Loops(Lp).CascadeEnable = True
                                    moController.Loops(Lp).CascLinear = True
                                    If Not moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_OFF Then
                                        moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_FOAM
                                    End If
                                Case 4
                                    'wet
                                    moController.Loops(Lp).OutputMult = 100
                                    moController.Loops(Lp).CascadeFrom = 32
                                    moController.Loops(Lp).CascadeEnable = True
                                    moController.Loops(Lp).CascLinear = True
                                    If Not moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_OFF Then
                                        moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_WET_ON
                                    End If
                                Case 5
                                    'hv
                                    moController.Loops(Lp).OutputMult = 100
                                    moController.Loops(Lp).CascadeFrom = 32
                                    moController.Loops(Lp).CascadeEnable = True
                                    moController.Loops(Lp).CascLinear = True
                                    If Not moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_OFF Then
                                        moController.Loops(Lp).ControlMode = clsB310Loop.ContMode.CM_LVL2_DRY
                                    End If
                            End Select
                        Catch ex As Exception
                            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
                        End Try

                        ' Set again so that PumpAssign equals the written value even if the Try
                        ' failed before its own assignment.
                        moController.Loops(Lp).PumpAssign = Data
                        ' All cascade-related fields are saved whether or not they changed. The
                        ' PumpAsgn save comes last and is the only one here that passes True.
                        Call ScadaPort.SaveDBValue(moController, Lp, "OutputMult", moController.Loops(Lp).OutputMult)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeOffset", moController.Loops(Lp).CascadeOffset)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeGain", moController.Loops(Lp).CascadeGain)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeHighLimit", moController.Loops(Lp).CascadeHiLim)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeLowLimit", moController.Loops(Lp).CascadeLoLim)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeEnable", moController.Loops(Lp).CascadeEnable.ToString)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeLinear", moController.Loops(Lp).CascLinear.ToString)
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeFrom", moController.Loops(Lp).CascadeFrom)
                        Call ScadaPort.SaveDBValue(moController, Lp, "ControlMode", moController.Loops(Lp).ControlMode)
                        Call ScadaPort.SaveDBValue(moController, Lp, "PumpAsgn", Data.ToString, True)
                    End If
                ElseIf Fld = 23 Then
                    'Cascade Linear
                    If Not Data = 0 And Not moController.Loops(Lp).CascLinear Then
                        ' Same rule as the cascade enable field: nonzero sets the flag, and a save
                        ' happens only on a state change.
                        moController.Loops(Lp).CascLinear = True
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeLinear", Data.ToString, True)
                    ElseIf Data = 0 And moController.Loops(Lp).CascLinear Then
                        moController.Loops(Lp).CascLinear = False
                        Call ScadaPort.SaveDBValue(moController, Lp, "CascadeLinear", Data.ToString, True)
                    End If
                End If

            ElseIf Addr >= 2816 And Addr < 2816 + 1280 Then
                'Additional Loop data
                Lp = (Addr - 2816) \ &H28
                ' Additional loop data: 40 registers per loop, 20 two-register float fields.
                ' Example: register 2858 has offset 42, so it is loop 1, field 1 (filter band);
                ' being even, it is held until 2859 completes it. Fields 0..18 act and field 19 is
                ' ignored. ReadRegister has no branch here, so these registers read 0.
                Fld = ((Addr - 2816) Mod &H28) \ 2
                ' Even registers only store the pending word. An odd register whose partner was
                ' not just stored does nothing at all, because the WrRegAddr update sits inside
                ' this odd branch.
                If Addr = (Addr \ 2) * 2 Then
                    'even address, hold data for next address
                    WrRegData = Data
                    WrRegAddr = Addr
                ElseIf (Addr - 1) = WrRegAddr Then

                    'Concatenate High/Low Data Into Mem8().

                    Mem8(0) = Data Mod &H100
                    ' Same byte order as the setpoint pair: the odd word is low and the pending
                    ' even word is high.
                    Mem8(1) = Data \ &H100
                    Mem8(2) = WrRegData Mod &H100
                    Mem8(3) = WrRegData \ &H100

                    Value = System.BitConverter.ToSingle(Mem8, 0)

                    ' Each field is written and saved only when the new float differs from the
                    ' current value.
                    If Fld = 0 Then
                        'Filter Gain
                        If Not moController.Loops(Lp).FilterGain = Value Then
                            moController.Loops(Lp).FilterGain = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "FilterGain", Value.ToString, True)
                        End If
                    ElseIf Fld = 1 Then
                        'Filter Band
                        If Not moController.Loops(Lp).FilterBand = Value Then
                            moController.Loops(Lp).FilterBand = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "FilterBand", Value.ToString, True)
                        End If
                    ElseIf Fld = 2 Then
                        'Deadband
                        If Not moController.Loops(Lp).DeadBand = Value Then
                            moController.Loops(Lp).DeadBand = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "Deadband", Value.ToString, True)
                        End If
                    ElseIf Fld = 3 Then
                        'Setpoint Low Limit
                        If Not moController.Loops(Lp).SPLowLimit = Value Then
                            moController.Loops(Lp).SPLowLimit = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "SetpointLowLimit", Value.ToString, True)
                        End If
                    ElseIf Fld = 4 Then
                        'Setpoint High Limit
                        If Not moController.Loops(Lp).SPHighLimit = Value Then
                            moController.Loops(Lp).SPHighLimit = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "SetpointHighLimit", Value.ToString, True)
                        End If
                    ElseIf Fld = 5 Then
                        'P Gain
                        If Not moController.Loops(Lp).PGain = Value Then
                            moController.Loops(Lp).PGain = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "PGain", Value.ToString, True)
                        End If
                    ElseIf Fld = 6 Then
                        'I Gain
                        If Not moController.Loops(Lp).IGain = Value Then
                            moController.Loops(Lp).IGain = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "IGain", Value.ToString, True)
                        End If
                    ElseIf Fld = 7 Then
                        'D Gain
                        If Not moController.Loops(Lp).DGain = Value Then
                            moController.Loops(Lp).DGain = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "DGain", Value.ToString, True)
                        End If
                    ElseIf Fld = 8 Then
                        'Cascade Gain  
                        If Not moController.Loops(Lp).CascadeGain = Value Then
                            moController.Loops(Lp).CascadeGain = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "CascadeGain", Value.ToString, True)
                        End If
                    ElseIf Fld = 9 Then
                        'Cascade Offset
                        If Not moController.Loops(Lp).CascadeOffset = Value Then
                            moController.Loops(Lp).CascadeOffset = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "CascadeOffset", Value.ToString, True)
                        End If
                    ElseIf Fld = 10 Then
                        'ABS LowLimit
                        If Not moController.Loops(Lp).ABSLowLimit = Value Then
                            moController.Loops(Lp).ABSLowLimit = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "ABSLow", Value.ToString, True)
                        End If
                    ElseIf Fld = 11 Then
                        'ABS HighLimit
                        If Not moController.Loops(Lp).ABSHighLimit = Value Then
                            moController.Loops(Lp).ABSHighLimit = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "ABSHigh", Value.ToString, True)
                        End If
                    ElseIf Fld = 12 Then
                        'Norm Const
                        If Not moController.Loops(Lp).NormConst = Value Then
                            moController.Loops(Lp).NormConst = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "NormConst", Value.ToString, True)
                        End If
                    ElseIf Fld = 13 Then
                        'Cascade Linearity
                        If Not moController.Loops(Lp).CascadeLinearity = Value Then
                            moController.Loops(Lp).CascadeLinearity = Value
                            ' Any linearity other than 1 clears CascLinear in memory, and that
                            ' flag is not saved here. Only agitation loops persist the linearity,
                            ' through the control ini and calibration values; other loop types
                            ' keep it in memory only.
                            If Value <> 1I Then
                                moController.Loops(Lp).CascLinear = False
                            End If
                            If moController.Loops(Lp).LoopType = clsB310Loop.LpType.LT_AGIT Then
                                Call ScadaPort.SaveControlIniValue(moController, "DOAgitCascLinearity", Value.ToString)
                                Call ScadaPort.SaveCalibrationValue(moController, "CONTROLLER", "DOAgitCascLinearity", Value.ToString)
                            End If
                        End If
                    ElseIf Fld = 14 Then
                        'Cascade Low Limit
                        If Not moController.Loops(Lp).CascadeLoLim = Value Then
                            moController.Loops(Lp).CascadeLoLim = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "CascadeLowLimit", Value.ToString, True)
                        End If
                    ElseIf Fld = 15 Then
                        'Cascade High Limit
                        If Not moController.Loops(Lp).CascadeHiLim = Value Then
                            moController.Loops(Lp).CascadeHiLim = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "CascadeHighLimit", Value.ToString, True)
                        End If
                    ElseIf Fld = 16 Then
                        'Calibrated Flow Rate (Brushless only)
                        If Not moController.Loops(Lp).PumpCalFlowRate = Value Then
                            moController.Loops(Lp).PumpCalFlowRate = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "CalFlowRate", Value.ToString, True)
                            ' The calibrated flow is also stored as a calibration value under the
                            ' loop's name.
                            Call ScadaPort.SaveCalibrationValue(moController, moController.Loops(Lp).LpName, "CalFlowRate", Value.ToString)
                        End If
                    ElseIf Fld = 17 Then
                        'Total Pump Flow Rate
                        If Not moController.Loops(Lp).PumpTotalFlowRate = Value Then
                            moController.Loops(Lp).PumpTotalFlowRate = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "TotalFlowRate", Value.ToString, True)
                        End If
                    ElseIf Fld = 18 Then
                        'Output Mult
                        If Not moController.Loops(Lp).OutputMult = Value Then
                            moController.Loops(Lp).OutputMult = Value
                            Call ScadaPort.SaveDBValue(moController, Lp, "OutputMult", Value.ToString, True)
                        End If
                    End If
                    'Save New Register Address for the Next Call
                    WrRegAddr = Addr
                End If
            End If

        Catch ex As Exception

            ' Logged only. The caller gets no error and still sends its normal write reply.
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString + " " + ex.StackTrace)

        End Try


    End Sub
    ''' <summary>
    ''' Builds a log string: each byte in hex without zero padding, followed by a space. Example:
    ''' bytes 1, 6, 0, 10 give "1 6 0 A ".
    ''' </summary>
    Private Function ByteArrToHex(ByVal bArr() As Byte) As String
        Dim outVal As String = ""

        For Idx As Integer = 0 To UBound(bArr)
            outVal = outVal + Hex(bArr(Idx)) + " "
        Next Idx

        ByteArrToHex = outVal
    End Function

End Class
