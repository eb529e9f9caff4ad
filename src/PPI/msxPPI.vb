' Keeps the PPI's port B and port C state in module-level fields and builds the port A value from
' the four memory-page values in MEM. PUT_MSX_PPI_REG_C splits a written byte into four one-bit
' flags and a 4-bit row number, and GET_MSX_PPI_REG_C reassembles them through the TBL lookup
' tables. SET_MSX_KEY_STATUS uses that row number to poll eight host keys with GetAsyncKeyState
' and stores them inverted in MSX_PPI_REG_B, so a port C write must come before the scan for the
' scan to reflect the new row. The Gb_MSX_KEY_* helpers test six single keys directly, gated on
' msxMSX.Gi_MSX_GotFocus.
Imports vnMSX2.MSX

Namespace PPI
Module msxPPI
    ''' <summary>
    ''' Result of the last keyboard scan, stored inverted so a pressed key reads as a 0 bit; after
    ''' init only SET_MSX_KEY_STATUS writes it.
    ''' </summary>
    Public MSX_PPI_REG_B As Int32
    ''' <summary>
    ''' Each of these four holds 0 or 1 after PUT_MSX_PPI_REG_C, taken from bits 7, 6, 5 and 4 of
    ''' the written byte in declaration order.
    ''' </summary>
    Public MSX_PPI_REG_C_KSO As Int32
    Public MSX_PPI_REG_C_KCL As Int32
    Public MSX_PPI_REG_C_CWT As Int32
    Public MSX_PPI_REG_C_CMT As Int32
    ''' <summary>
    ''' Low nibble of the last port C write, 0 to 15; SET_MSX_KEY_STATUS uses it to choose which
    ''' eight host keys to poll, and values 11 to 15 poll none.
    ''' </summary>
    Public MSX_PPI_REG_C_KMT As Int32
    ''' <summary>
    ''' Win32 call; bit &amp;H8000 of its result is set while the key is held down, which every key
    ''' test in this module checks.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Int32) As Int32
    ''' <summary>
    ''' Resets all port state; leaving KMT at 0 makes the next scan read row 0.
    ''' </summary>
    Public Sub MSX_INIT_PPI()
        MSX_PPI_REG_B = 0
        MSX_PPI_REG_C_KSO = 0
        MSX_PPI_REG_C_KCL = 0
        MSX_PPI_REG_C_CWT = 0
        MSX_PPI_REG_C_CMT = 0
        MSX_PPI_REG_C_KMT = 0
    End Sub
    ''' <summary>
    ''' Pages 3, 2 and 1 each pass through a TBL lookup and page 0 is added unchanged. The parts are
    ''' summed rather than ORed, so the lookup results must not overlap or they would carry into
    ''' each other.
    ''' </summary>
    Public Function GET_MSX_PPI_REG_A() As Int32
        Dim RET As Int32 = 0
        RET += TBL.msxTBL.Gi_M_Table64(MEM.Gi_MEM_PAGE3)
        RET += TBL.msxTBL.Gi_M_Table16(MEM.Gi_MEM_PAGE2)
        RET += TBL.msxTBL.Gi_M_Table4(MEM.Gi_MEM_PAGE1)
        RET += MEM.Gi_MEM_PAGE0
        Return RET
    End Function
    ''' <summary>
    ''' Inverse of PUT_MSX_PPI_REG_C: each flag goes through a TBL lookup and KMT is added unchanged
    ''' as the low part of the sum.
    ''' </summary>
    Public Function GET_MSX_PPI_REG_C() As Int32
        Dim RET As Int32 = 0
        RET += TBL.msxTBL.Go_M_Table128(MSX_PPI_REG_C_KSO)
        RET += TBL.msxTBL.Gi_M_Table64(MSX_PPI_REG_C_KCL)
        RET += TBL.msxTBL.Gi_M_Table32(MSX_PPI_REG_C_CWT)
        RET += TBL.msxTBL.Gi_M_Table16(MSX_PPI_REG_C_CMT)
        RET += MSX_PPI_REG_C_KMT
        Return RET
    End Function
    ''' <summary>
    ''' Example: &amp;HA3 gives KSO=1, KCL=0, CWT=1, CMT=0 and KMT=3, so the next scan reads row 3.
    ''' Bits above bit 7 are ignored.
    ''' </summary>
    Public Sub PUT_MSX_PPI_REG_C(ByVal iVal As Int32)
        MSX_PPI_REG_C_KSO = IIf((iVal And &H80) = 0, 0, 1)
        MSX_PPI_REG_C_KCL = IIf((iVal And &H40) = 0, 0, 1)
        MSX_PPI_REG_C_CWT = IIf((iVal And &H20) = 0, 0, 1)
        MSX_PPI_REG_C_CMT = IIf((iVal And &H10) = 0, 0, 1)
        MSX_PPI_REG_C_KMT = iVal And &HF
    End Sub
    ''' <summary>
    ''' True only while X is held and Gi_MSX_GotFocus is 1; the same pattern repeats for Z and the
    ''' four arrow keys. And does not short-circuit here, so the key state is queried even without
    ''' focus.
    ''' </summary>
    Public Function Gb_MSX_KEY_X() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.X) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    Public Function Gb_MSX_KEY_Z() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.Z) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    Public Function Gb_MSX_KEY_Left() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.Left) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    Public Function Gb_MSX_KEY_Right() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.Right) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    Public Function Gb_MSX_KEY_Up() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.Up) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    Public Function Gb_MSX_KEY_Down() As Boolean
        Dim b As Boolean
        b = IIf((GetAsyncKeyState(Keys.Down) And &H8000) > 0 And msxMSX.Gi_MSX_GotFocus = 1, True, False)
        Return b
    End Function
    ''' <summary>
    ''' KMT picks which eight host virtual-key codes are polled, and each result lands in one bit of
    ''' iVal; the local names only label bit positions 7 down to 0. If Gi_MSX_GotFocus is not 1 or
    ''' KMT is 11 to 15, iVal stays 0 and every key reads as released.
    ''' </summary>
    Public Sub SET_MSX_KEY_STATUS()
        Dim MSX_KEY_DEL As Int32 = 0
        Dim MSX_KEY_HOME As Int32 = 0
        Dim MSX_KEY_INS As Int32 = 0
        Dim MSX_KEY_END As Int32 = 0
        Dim MSX_KEY_PGUP As Int32 = 0
        Dim MSX_KEY_PGDOWN As Int32 = 0
        Dim MSX_KEY_ALT As Int32 = 0
        Dim MSX_KEY_CTRL As Int32 = 0
        Dim MSX_KEY_Shift As Int32 = 0
        Dim iKEY_F9 As Int32 = 0
        Dim MSX_KEY_SHIFT_L As Int32 = 0
        Dim MSX_KEY_SHIFT_R As Int32 = 0
        Dim iKEY_TAB As Int32 = 0
        Dim MSX_KEY_ALT_R As Int32 = 0
        Dim MSX_KEY_CTRL_L As Int32 = 0
        Dim MSX_KEY_CTRL_R As Int32 = 0
        Dim iKEY_F12 As Int32
        Dim iValCtrlOn As Int32
        Dim iKEY_SPACE As Int32
        ' Numpad Divide, Add and Multiply are read before the focus check. They only take effect
        ' when GiMSX2 = 0, where they are ORed into rows 2, 1 and 6 as extra keys.
        MSX_KEY_SHIFT_L = IIf((GetAsyncKeyState(Keys.Divide) And &H8000) > 0, 1, 0)
        MSX_KEY_CTRL_R = IIf((GetAsyncKeyState(Keys.Add) And &H8000) > 0, 1, 0)
        MSX_KEY_CTRL_L = IIf((GetAsyncKeyState(Keys.Multiply) And &H8000) > 0, 1, 0)
        ' Either Add or Multiply sets row 6 bit 0 when GiMSX2 = 0, alongside host Shift.
        iValCtrlOn = MSX_KEY_CTRL_R Or MSX_KEY_CTRL_L

        Dim iVal As Int32 = 0
        If msxMSX.Gi_MSX_GotFocus = 1 Then
            If MSX_PPI_REG_C_KMT = 0 Then
                ' Row 0 polls the digit keys '7' down to '0' (VK 55 to 48), one per bit from bit 7
                ' to bit 0.
                MSX_KEY_DEL = IIf((GetAsyncKeyState(55) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(54) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(53) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(52) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(51) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(50) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(49) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(48) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 1 Then
                MSX_KEY_DEL = IIf((GetAsyncKeyState(186) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(221) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(219) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(220) And &H8000) > 0, 1, 0)
                If msxMSX.GiMSX2 = 0 Then
                    ' Only when GiMSX2 = 0 does numpad Add also set bit 3; numpad Multiply does
                    ' the same for bit 0 below.
                    MSX_KEY_PGUP = IIf((GetAsyncKeyState(187) And &H8000) > 0, 1, 0) Or MSX_KEY_CTRL_R
                Else
                    MSX_KEY_PGUP = IIf((GetAsyncKeyState(187) And &H8000) > 0, 1, 0)
                End If
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(189) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(57) And &H8000) > 0, 1, 0)
                If msxMSX.GiMSX2 = 0 Then
                    MSX_KEY_CTRL = IIf((GetAsyncKeyState(56) And &H8000) > 0, 1, 0) Or MSX_KEY_CTRL_L
                Else
                    MSX_KEY_CTRL = IIf((GetAsyncKeyState(56) And &H8000) > 0, 1, 0)
                End If
            ElseIf MSX_PPI_REG_C_KMT = 2 Then
                MSX_KEY_DEL = IIf((GetAsyncKeyState(66) And &H8000) > 0, 1, 0)
                ' With Gi_MSX_KeyChange = 1, row 2 bit 6 (A) stays 0 and D, S and A are read into
                ' bits 5, 4 and 3 instead. Rows 3 and 5 then skip F, D and S, and row 6 takes F in
                ' bit 2, so each of these letters is read in only one place.
                If msxMSX.Gi_MSX_KeyChange = 0 Then MSX_KEY_HOME = IIf((GetAsyncKeyState(65) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(35) And &H8000) > 0, 1, 0)
                If msxMSX.Gi_MSX_KeyChange = 1 Then MSX_KEY_INS = IIf((GetAsyncKeyState(68) And &H8000) > 0, 1, 0)
                If msxMSX.GiMSX2 = 0 Then
                    ' With GiMSX2 = 0, numpad Divide also sets bit 4, but when Gi_MSX_KeyChange =
                    ' 1 the next statement replaces this whole value, Divide included.
                    MSX_KEY_END = IIf((GetAsyncKeyState(191) And &H8000) > 0, 1, 0) Or MSX_KEY_SHIFT_L
                Else
                    MSX_KEY_END = IIf((GetAsyncKeyState(191) And &H8000) > 0, 1, 0)
                End If

                If msxMSX.Gi_MSX_KeyChange = 1 Then MSX_KEY_END = IIf((GetAsyncKeyState(83) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(190) And &H8000) > 0, 1, 0)
                If msxMSX.Gi_MSX_KeyChange = 1 Then MSX_KEY_PGUP = IIf((GetAsyncKeyState(65) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(188) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(192) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(222) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 3 Then
                ' Rows 3 to 5 poll letters in descending VK order: J to C, R to K and Z to S.
                MSX_KEY_DEL = IIf((GetAsyncKeyState(74) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(73) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(72) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(71) And &H8000) > 0, 1, 0)
                If msxMSX.Gi_MSX_KeyChange = 0 Then MSX_KEY_PGUP = IIf((GetAsyncKeyState(70) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(69) And &H8000) > 0, 1, 0)

                If msxMSX.Gi_MSX_KeyChange = 0 Then MSX_KEY_ALT = IIf((GetAsyncKeyState(68) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(67) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 4 Then
                MSX_KEY_DEL = IIf((GetAsyncKeyState(82) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(81) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(80) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(79) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(78) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(77) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(76) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(75) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 5 Then
                MSX_KEY_DEL = IIf((GetAsyncKeyState(90) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(89) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(88) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(87) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(86) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(85) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(84) And &H8000) > 0, 1, 0)
                If msxMSX.Gi_MSX_KeyChange = 0 Then MSX_KEY_CTRL = IIf((GetAsyncKeyState(83) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 6 Then
                ' Row 6 mixes F3, F2, F1, F7 and F8 with Caps Lock (VK 20), Ctrl (17) and Shift
                ' (16).
                MSX_KEY_DEL = IIf((GetAsyncKeyState(114) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(113) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(112) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(118) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(20) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(119) And &H8000) > 0, 1, 0)
                If msxMSX.Gi_MSX_KeyChange = 1 Then MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(70) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(17) And &H8000) > 0, 1, 0)
                If msxMSX.GiMSX2 = 0 Then
                    MSX_KEY_CTRL = IIf((GetAsyncKeyState(16) And &H8000) > 0, 1, 0) Or iValCtrlOn
                Else
                    MSX_KEY_CTRL = IIf((GetAsyncKeyState(16) And &H8000) > 0, 1, 0)
                End If
            ElseIf MSX_PPI_REG_C_KMT = 7 Then
                ' In row 7 some bits can be set by either of two host keys: Enter or numpad
                ' Separator for bit 7, Pause or F12 for bit 4, Tab or F9 for bit 3.
                MSX_KEY_Shift = IIf((GetAsyncKeyState(13) And &H8000) > 0, 1, 0)
                MSX_KEY_SHIFT_R = IIf((GetAsyncKeyState(108) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT_R = IIf((GetAsyncKeyState(19) And &H8000) > 0, 1, 0)
                iKEY_TAB = IIf((GetAsyncKeyState(9) And &H8000) > 0, 1, 0)
                iKEY_F9 = IIf((GetAsyncKeyState(120) And &H8000) > 0, 1, 0)
                iKEY_F12 = IIf((GetAsyncKeyState(123) And &H8000) > 0, 1, 0)
                MSX_KEY_DEL = MSX_KEY_Shift Or MSX_KEY_SHIFT_R
                MSX_KEY_HOME = IIf((GetAsyncKeyState(122) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(8) And &H8000) > 0, 1, 0)
                MSX_KEY_END = MSX_KEY_ALT_R Or iKEY_F12
                MSX_KEY_PGUP = iKEY_TAB Or iKEY_F9
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(Keys.Escape) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(Keys.F5) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(Keys.F4) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 8 Then
                iKEY_SPACE = IIf((GetAsyncKeyState(Keys.Space) And &H8000) > 0, 1, 0)
                MSX_KEY_DEL = IIf((GetAsyncKeyState(39) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(40) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(38) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(37) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(46) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(45) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(36) And &H8000) > 0, 1, 0)
                ' Bit 0 is also set by msxMSX.Gi_MSX_SpaceOn, so it can read as held without the
                ' host key; that flag must be 0 or 1, because only a result of exactly 1 sets the
                ' bit below.
                MSX_KEY_CTRL = iKEY_SPACE Or msxMSX.Gi_MSX_SpaceOn
            ElseIf MSX_PPI_REG_C_KMT = 9 Then
                ' Rows 9 and 10 read the numeric keypad.
                MSX_KEY_DEL = IIf((GetAsyncKeyState(100) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = IIf((GetAsyncKeyState(99) And &H8000) > 0, 1, 0)
                MSX_KEY_INS = IIf((GetAsyncKeyState(98) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(97) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(96) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(111) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(107) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(106) And &H8000) > 0, 1, 0)
            ElseIf MSX_PPI_REG_C_KMT = 10 Then
                ' Row 10 bit 6 has no host key and is always 0.
                MSX_KEY_DEL = IIf((GetAsyncKeyState(110) And &H8000) > 0, 1, 0)
                MSX_KEY_HOME = 0
                MSX_KEY_INS = IIf((GetAsyncKeyState(109) And &H8000) > 0, 1, 0)
                MSX_KEY_END = IIf((GetAsyncKeyState(105) And &H8000) > 0, 1, 0)
                MSX_KEY_PGUP = IIf((GetAsyncKeyState(104) And &H8000) > 0, 1, 0)
                MSX_KEY_PGDOWN = IIf((GetAsyncKeyState(103) And &H8000) > 0, 1, 0)
                MSX_KEY_ALT = IIf((GetAsyncKeyState(102) And &H8000) > 0, 1, 0)
                MSX_KEY_CTRL = IIf((GetAsyncKeyState(101) And &H8000) > 0, 1, 0)
            End If
            'MSX_KEY_DEL,MSX_KEY_HOME,MSX_KEY_INS,MSX_KEY_END,MSX_KEY_PGUP,MSX_KEY_PGDOWN,MSX_KEY_ALT,MSX_KEY_CTRL
            If MSX_KEY_DEL = 1 Then iVal = iVal Or 128
            ' Bit weights run from 128 for the first slot down to 1 for the last. Example: row 8
            ' with Space and Up held gives 1 Or 32 = 33.
            If MSX_KEY_HOME = 1 Then iVal = iVal Or 64
            If MSX_KEY_INS = 1 Then iVal = iVal Or 32
            If MSX_KEY_END = 1 Then iVal = iVal Or 16
            If MSX_KEY_PGUP = 1 Then iVal = iVal Or 8
            If MSX_KEY_PGDOWN = 1 Then iVal = iVal Or 4
            If MSX_KEY_ALT = 1 Then iVal = iVal Or 2
            If MSX_KEY_CTRL = 1 Then iVal = iVal Or 1

        End If
        ' Not flips every bit so pressed keys become 0 bits. In the example, Not 33 is -34, whose
        ' low byte is &HDE, and that value goes through giGetIntToInt before it is stored.
        MSX_PPI_REG_B = Z80A.msxZ80A.giGetIntToInt(Not iVal)
    End Sub
End Module
End Namespace
