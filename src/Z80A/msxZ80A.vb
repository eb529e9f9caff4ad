' Holds the emulated Z80A register file as shared Integer fields and implements the flag-setting
' arithmetic, logic, rotate, stack and block instructions that act on them. Byte registers are
' separate fields, and pairs such as BC or HL exist only through pack and split helpers, so each
' field must stay within 0..&HFF (IX, IY, PC and SP within 0..&HFFFF). Most routines first set N,
' then compute into a ByRef target from by-value operands, then derive C, H, PV, S and Z through
' the PUT_Z80A_FLAG_* setters. Memory goes through MEM.msxMEM, lookup tables come from TBL.msxTBL,
' and cycle figures go to MSX.msxMSX counters.
#Region "z80a/msxZ80A.vb"
Namespace Z80A
    ''' <summary>
    ''' As a Module, every field and routine here is shared program-wide, so there is a single
    ''' emulated CPU and a change to a register field is seen at once by every routine below.
    ''' </summary>
    Module msxZ80A

#Region "Z80A Register"
        ''' <summary>
        ''' Program Counter
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_PC As Integer
        ''' <summary>
        ''' Stack Pointer
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_SP As Integer
        ''' <summary>
        ''' Index X
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_IX As Integer
        ''' <summary>
        ''' Index Y
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_IY As Integer
        ''' <summary>
        ''' Accumulator
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_A As Integer
        ''' <summary>
        ''' Flag
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_F As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_B, Z80A_REG_C As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_D, Z80A_REG_E As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_H, Z80A_REG_L As Integer
        ''' <summary>
        ''' Accumulator 2
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_A2 As Integer
        ''' <summary>
        ''' Flag 2
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_F2 As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_B2, Z80A_REG_C2 As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_D2, Z80A_REG_E2 As Integer
        ''' <summary>
        ''' GENERAL Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_H2, Z80A_REG_L2 As Integer
        ''' <summary>
        ''' Interrupt Vector Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_I As Integer
        ''' <summary>
        ''' Memory Refresher Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_R As Integer
        ''' <summary>
        ''' IFF Register
        ''' </summary>
        ''' <remarks></remarks>
        Public Z80A_REG_IFF1, Z80A_REG_IFF2 As Integer
#End Region

#Region "Z80A Flag"
        ''' <summary>
        ''' C_Flag is 256, the bit just above an 8-bit result. S_Flag and H_Flag are bits 7 and 4
        ''' of F; S_Flag16 and H_Flag16 are the same bits of a 16-bit result's high byte.
        ''' </summary>
        Public Const C_Flag = &H100
        ''' <summary>
        ''' Bit 15 mask, which ft_ADD_16TO16 and ft_SUB_16TO16 AND with their operand and result XOR
        ''' terms to detect signed 16-bit overflow for PV.
        ''' </summary>
        Public Const S_Flag16 = &H8000
        ''' <summary>
        ''' Bit 7 serves twice: as the S position in F for the S getter and setter, and as the sign
        ''' mask in the 8-bit overflow tests of gt_ADD_8TO8 and gt_SUB_8TO8.
        ''' </summary>
        Public Const S_Flag = &H80
        Public Const H_Flag16 = &H1000
        ''' <summary>
        ''' Bit 4 of F, used by both the H getter and the H setter.
        ''' </summary>
        Public Const H_Flag = &H10
#End Region

#Region "Z80A SubRoutine"
        ''' <summary>
        ''' MSX INIT Z80A
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MSX_INIT_Z80A()
            ' Every register field is zeroed, including the second set, I, R and both IFF fields,
            ' so F holds no flags afterwards and every GET_Z80A_FLAG_* returns 0. The cycle
            ' counters in MSX.msxMSX are not touched here.
            Z80A_REG_PC = &H0
            Z80A_REG_SP = &H0
            Z80A_REG_IX = &H0
            Z80A_REG_IY = &H0

            Z80A_REG_A = &H0
            Z80A_REG_F = &H0
            Z80A_REG_B = &H0
            Z80A_REG_C = &H0
            Z80A_REG_D = &H0
            Z80A_REG_E = &H0
            Z80A_REG_H = &H0
            Z80A_REG_L = &H0

            Z80A_REG_A2 = &H0
            Z80A_REG_F2 = &H0
            Z80A_REG_B2 = &H0
            Z80A_REG_C2 = &H0
            Z80A_REG_D2 = &H0
            Z80A_REG_E2 = &H0
            Z80A_REG_H2 = &H0
            Z80A_REG_L2 = &H0

            Z80A_REG_I = &H0
            Z80A_REG_R = &H0

            Z80A_REG_IFF1 = &H0
            Z80A_REG_IFF2 = &H0
        End Sub

        ''' <summary>
        ''' Z80A auto add PC
        ''' </summary>
        ''' <param name="iSz">Size</param>
        ''' <param name="iSz0">Size 0</param>
        ''' <remarks>Z80A自動位置をとる負担を下げる</remarks>
        Public Sub EXEC_Z80A_ADD_PC(Optional ByVal iSz As Integer = 0, Optional ByVal iSz0 As Integer = 0)
            ' PC advances by iSz and wraps at 16 bits: PC=&HFFFF with iSz=2 gives &H0001. iSz
            ' defaults to 0, which leaves PC where it is.
            Z80A_REG_PC = ((Z80A_REG_PC + iSz) And &HFFFF)
            ' iSz is replaced only after PC has been updated, so iSz0 affects the cycle figure but
            ' never PC. With iSz=0 and iSz0=4, PC stays put and the count uses 4.
            If iSz = 0 Then iSz = iSz0

            ' Gi_Z80A_ClockSize is rebuilt from Gi_Z80A_CLOCK plus the chosen size rather than
            ' accumulated, so two calls in a row leave only the second figure.
            MSX.msxMSX.Gi_Z80A_ClockSize = MSX.msxMSX.Gi_Z80A_CLOCK + iSz
        End Sub

        ''' <summary>
        ''' CPU Registerからデータを得る
        ''' </summary>
        ''' <returns>Reg16</returns>
        ''' <remarks></remarks>
        Public Function GET_Z80A_REG_AF() As Integer
            ' Packs A into the high byte and F into the low byte with Or, which relies on both
            ' fields holding 0..&HFF: A=&H12 and F=&H34 give &H1234. The BC, DE and HL readers use
            ' the same layout.
            Return (Z80A_REG_A << 8) Or Z80A_REG_F
        End Function
        Public Function GET_Z80A_REG_BC() As Integer
            Return (Z80A_REG_B << 8) Or Z80A_REG_C
        End Function
        Public Function GET_Z80A_REG_DE() As Integer
            Return (Z80A_REG_D << 8) Or Z80A_REG_E
        End Function
        Public Function GET_Z80A_REG_HL() As Integer
            Return (Z80A_REG_H << 8) Or Z80A_REG_L
        End Function

        ''' <summary>
        ''' CPU Registerからデータを得る
        ''' </summary>
        ''' <returns>Reg16</returns>
        ''' <remarks></remarks>
        Public Function GET_Z80A_REG_AF2() As Integer
            ' Same packing as GET_Z80A_REG_AF, but over the second register set. The two sets are
            ' separate fields, so reading one never reflects writes to the other.
            Return (Z80A_REG_A2 << 8) Or Z80A_REG_F2
        End Function
        Public Function GET_Z80A_REG_BC2() As Integer
            Return (Z80A_REG_B2 << 8) Or Z80A_REG_C2
        End Function
        Public Function GET_Z80A_REG_DE2() As Integer
            Return (Z80A_REG_D2 << 8) Or Z80A_REG_E2
        End Function
        Public Function GET_Z80A_REG_HL2() As Integer
            Return (Z80A_REG_H2 << 8) Or Z80A_REG_L2
        End Function

        ''' <summary>
        ''' CPU Registerにデータをセットする
        ''' </summary>
        ''' <param name="oVal">Val</param>
        ''' <remarks></remarks>
        Public Sub PUT_Z80A_REG_AF(ByVal oVal As Integer)
            ' The high byte is taken by shift alone, so oVal must lie in 0..&HFFFF for A to stay
            ' 8-bit: &H1234 splits into A=&H12 and F=&H34. The other pair setters split the same
            ' way.
            Z80A_REG_A = oVal >> 8
            Z80A_REG_F = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_BC(ByVal oVal As Integer)
            Z80A_REG_B = oVal >> 8
            Z80A_REG_C = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_DE(ByVal oVal As Integer)
            Z80A_REG_D = oVal >> 8
            Z80A_REG_E = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_HL(ByVal oVal As Integer)
            Z80A_REG_H = oVal >> 8
            Z80A_REG_L = (oVal And &HFF)
        End Sub

        ''' <summary>
        ''' CPU Registerにデータをセットする
        ''' </summary>
        ''' <param name="oVal">Val</param>
        ''' <remarks></remarks>
        Public Sub PUT_Z80A_REG_AF2(ByVal oVal As Integer)
            ' Writes only the second set; A, F and the other main registers keep their values.
            Z80A_REG_A2 = oVal >> 8
            Z80A_REG_F2 = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_BC2(ByVal oVal As Integer)
            Z80A_REG_B2 = oVal >> 8
            Z80A_REG_C2 = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_DE2(ByVal oVal As Integer)
            Z80A_REG_D2 = oVal >> 8
            Z80A_REG_E2 = (oVal And &HFF)
        End Sub
        Public Sub PUT_Z80A_REG_HL2(ByVal oVal As Integer)
            Z80A_REG_H2 = oVal >> 8
            Z80A_REG_L2 = (oVal And &HFF)
        End Sub

        ''' <summary>
        ''' CPU Registerからデータを得る
        ''' </summary>
        ''' <returns>Reg8</returns>
        ''' <remarks></remarks>
        Public Function GET_Z80A_REG_IXH() As Integer
            ' IX and IY are stored whole as 16-bit fields, so their halves are computed on every
            ' access: IX=&H1234 gives IXH=&H12 and IXL=&H34.
            Return (Z80A_REG_IX >> 8)
        End Function
        Public Function GET_Z80A_REG_IXL() As Integer
            Return (Z80A_REG_IX And &HFF)
        End Function
        Public Function GET_Z80A_REG_IYH() As Integer
            Return (Z80A_REG_IY >> 8)
        End Function
        Public Function GET_Z80A_REG_IYL() As Integer
            Return (Z80A_REG_IY And &HFF)
        End Function

        ''' <summary>
        ''' CPU Registerにデータをセットする
        ''' </summary>
        ''' <param name="iVal">Val</param>
        ''' <remarks></remarks>
        Public Sub PUT_Z80A_REG_IXH(ByVal iVal As Integer)
            ' Keeps the low byte and replaces the high one: IX=&H1234 with iVal=&HAB becomes
            ' &HAB34. iVal is not masked, so it must already be 0..&HFF.
            Z80A_REG_IX = (Z80A_REG_IX And &HFF) Or (iVal << 8)
        End Sub
        Public Sub PUT_Z80A_REG_IXL(ByVal iVal As Integer)
            ' Keeps the high byte and Ors in iVal: IX=&H1234 with iVal=&HAB becomes &H12AB. An
            ' iVal above &HFF would spill into the high byte.
            Z80A_REG_IX = (Z80A_REG_IX And &HFF00) Or (iVal)
        End Sub
        Public Sub PUT_Z80A_REG_IYH(ByVal iVal As Integer)
            Z80A_REG_IY = (Z80A_REG_IY And &HFF) Or (iVal << 8)
        End Sub
        Public Sub PUT_Z80A_REG_IYL(ByVal iVal As Integer)
            Z80A_REG_IY = (Z80A_REG_IY And &HFF00) Or (iVal)
        End Sub

        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B1000_0000</remarks>
        Public Function GET_Z80A_FLAG_S() As Integer
            ' IIf evaluates both branches and yields an Object, which is converted back to
            ' Integer. Whatever bit is tested, the result is 0 or 1, so it can go straight into
            ' arithmetic, as gt_RL and gt_RR do with the C reader below.
            Return IIf((Z80A_REG_F And S_Flag) = 0, 0, 1)
        End Function
        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0100_0000</remarks>
        Public Function GET_Z80A_FLAG_Z() As Integer
            ' Z sits at bit 6 (&H40) of F; a 1 means the last result that set Z was zero.
            Return IIf((Z80A_REG_F And &H40) = 0, 0, 1)
        End Function
        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0010_0000</remarks>
        Public Function GET_Z80A_FLAG_Y() As Integer
            ' Bit 5 (&H20). None of the arithmetic routines here set it, so it keeps whatever
            ' PUT_Z80A_FLAG_Y or a whole-F write such as PUT_Z80A_REG_AF last left there.
            Return IIf((Z80A_REG_F And &H20) = 0, 0, 1)
        End Function

        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0001_0000</remarks>
        Public Function GET_Z80A_FLAG_H() As Integer
            Return IIf((Z80A_REG_F And H_Flag) = 0, 0, 1)
        End Function
        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0000_1000</remarks>
        Public Function GET_Z80A_FLAG_X() As Integer
            ' Bit 3 (&H8). Like Y, it changes only through its own setter or a whole-F write
            ' within this module.
            Return IIf((Z80A_REG_F And &H8) = 0, 0, 1)
        End Function

        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0000_0100</remarks>
        Public Function GET_Z80A_FLAG_PV() As Integer
            ' The meaning of PV depends on the routine: signed overflow in the add, subtract,
            ' increment, decrement and NEG routines; the Gi_P_Table entry for the result in the
            ' logic, shift, DAA, RLD and RRD routines; and "BC still nonzero" in the block
            ' routines.
            Return IIf((Z80A_REG_F And &H4) = 0, 0, 1)
        End Function
        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0000_0010</remarks>
        Public Function GET_Z80A_FLAG_N() As Integer
            ' N at bit 1 is what gt_DAA reads to choose between its addition and subtraction
            ' corrections.
            Return IIf((Z80A_REG_F And &H2) = 0, 0, 1)
        End Function
        ''' <summary>
        ''' CPU Flagからデータを得る
        ''' </summary>
        ''' <returns>Reg8(bin=0/1)</returns>
        ''' <remarks>&amp;B0000_0001</remarks>
        Public Function GET_Z80A_FLAG_C() As Integer
            ' C at bit 0 is read as the incoming carry by the add and subtract routines when
            ' iCv=1, and by gt_RL and gt_RR.
            Return IIf((Z80A_REG_F And &H1) = 0, 0, 1)
        End Function

        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B1000_0000</remarks>
        Public Sub PUT_Z80A_FLAG_S(ByVal iVal As Integer)
            ' Any nonzero iVal sets the bit, so the 0/1 results of giGet8Sign, giGet8Zero or a
            ' table lookup all work. Clearing masks F with &H7F, which also drops anything above
            ' bit 7. The other setters clear with the matching 8-bit masks &HBF, &HDF, &HEF, &HF7,
            ' &HFB, &HFD and &HFE.
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &H7F
            Else
                Z80A_REG_F = Z80A_REG_F Or S_Flag
            End If
        End Sub
        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0100_0000</remarks>
        Public Sub PUT_Z80A_FLAG_Z(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HBF
            Else
                Z80A_REG_F = Z80A_REG_F Or &H40
            End If
        End Sub
        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0010_0000</remarks>
        Public Sub PUT_Z80A_FLAG_Y(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HDF
            Else
                Z80A_REG_F = Z80A_REG_F Or &H20
            End If
        End Sub

        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0001_0000</remarks>
        Public Sub PUT_Z80A_FLAG_H(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HEF
            Else
                Z80A_REG_F = Z80A_REG_F Or H_Flag
            End If
        End Sub
        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0000_1000</remarks>
        Public Sub PUT_Z80A_FLAG_X(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HF7
            Else
                Z80A_REG_F = Z80A_REG_F Or &H8
            End If
        End Sub

        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0000_0100</remarks>
        Public Sub PUT_Z80A_FLAG_PV(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HFB
            Else
                Z80A_REG_F = Z80A_REG_F Or &H4
            End If
        End Sub
        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0000_0010</remarks>
        Public Sub PUT_Z80A_FLAG_N(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HFD
            Else
                Z80A_REG_F = Z80A_REG_F Or &H2
            End If
        End Sub
        ''' <summary>
        ''' CPU Flagからデータをセットする
        ''' </summary>
        ''' <param name="iVal">val=0/1</param>
        ''' <remarks>&amp;B0000_0001</remarks>
        Public Sub PUT_Z80A_FLAG_C(ByVal iVal As Integer)
            If iVal = 0 Then
                Z80A_REG_F = Z80A_REG_F And &HFE
            Else
                Z80A_REG_F = Z80A_REG_F Or &H1
            End If
        End Sub

        ''' <summary>
        ''' IDX8を獲得する
        ''' </summary>
        ''' <param name="iVal">値</param>
        ''' <returns>Reg8</returns>
        ''' <remarks></remarks>
        Public Function giGetIdx8(ByVal iVal As Integer) As Integer
            ' Reads a displacement byte as signed: 0..&H7F stay as they are, and &H80..&HFF map to
            ' -128..-1, so &HFE gives -2. The result can be negative, so an address built from it
            ' needs wrapping, for example with goGetLngToLng.
            If iVal > &H7F Then
                Return iVal - &H100
            Else
                Return iVal
            End If
        End Function
        ''' <summary>
        ''' Register 16が数値ですか？を得る
        ''' </summary>
        ''' <param name="oVal">値</param>
        ''' <returns>0(+)/1(-)</returns>
        ''' <remarks></remarks>
        Public Function giGet16Sign(ByVal oVal As Integer) As Integer
            ' Tests bit 15 by comparison, which holds only for inputs already in 0..&HFFFF: &H8000
            ' gives 1 and &H7FFF gives 0.
            If oVal > &H7FFF Then Return 1
            Return 0
        End Function
        ''' <summary>
        ''' Register 8が数値ですか？を得る
        ''' </summary>
        ''' <param name="iVal">値</param>
        ''' <returns>0(+)/1(-)</returns>
        ''' <remarks></remarks>
        Public Function giGet8Sign(ByVal iVal As Integer) As Integer
            ' Same test for bytes in 0..&HFF: &H80 and above count as negative.
            If iVal > &H7F Then Return 1
            Return 0
        End Function

        ''' <summary>
        ''' Register 16がToならですか？を得る
        ''' </summary>
        ''' <param name="oVal">値</param>
        ''' <returns>0(Not)/1(Ok)</returns>
        ''' <remarks></remarks>
        Public Function giGet16Zero(ByVal oVal As Integer) As Integer
            ' Returns 1 for zero, which matches the sense of the Z flag, so the result goes
            ' straight into PUT_Z80A_FLAG_Z.
            If oVal = 0 Then Return 1
            Return 0
        End Function
        ''' <summary>
        ''' Register 8がToならですか？を得る
        ''' </summary>
        ''' <param name="iVal">値</param>
        ''' <returns>0(Not)/1(Ok)</returns>
        ''' <remarks></remarks>
        Public Function giGet8Zero(ByVal iVal As Integer) As Integer
            If iVal = 0 Then Return 1
            Return 0
        End Function

        ''' <summary>
        ''' Long Value ---> Reg16
        ''' </summary>
        ''' <param name="oVal">Value</param>
        ''' <returns>Reg16</returns>
        ''' <remarks></remarks>
        Public Function goGetLngToLng(ByVal oVal As Integer) As Integer
            ' Wraps into 0..&HFFFF. A negative value gets &H10000 added once, and anything above
            ' &HFFFF is masked, so -1 gives &HFFFF and &H10001 gives &H0001. Inputs down to
            ' -&H10000 come out in range.
            Dim iVal As Integer

            iVal = oVal
            If iVal < &H0 Then
                iVal = iVal + &H10000
            End If
            If iVal > &HFFFF Then
                iVal = iVal And &HFFFF
            End If

            Return iVal
        End Function
        ''' <summary>
        ''' Integer Value ---> Reg8
        ''' </summary>
        ''' <param name="iVal">Value</param>
        ''' <returns>Reg8</returns>
        ''' <remarks></remarks>
        Public Function giGetIntToInt(ByVal iVal As Integer) As Integer
            ' 8-bit counterpart: -1 gives &HFF, &H100 gives 0 and -16 gives &HF0. Inputs from
            ' -&H100 upward come out in 0..&HFF.
            Dim iVal1 As Integer

            iVal1 = iVal
            If iVal1 < &H0 Then iVal1 = iVal1 + &H100
            If iVal1 > &HFF Then iVal1 = iVal1 And &HFF

            Return iVal1
        End Function

        ''' <summary>
        ''' HL CPU REGを獲得する
        ''' </summary>
        ''' <param name="iValH">H</param>
        ''' <param name="iValL">L</param>
        ''' <returns>Reg16</returns>
        ''' <remarks></remarks>
        Public Function goGetIntHLToLng(ByVal iValH As Integer, ByVal iValL As Integer) As Integer
            ' Joins two bytes into a word with Or, so both inputs must be 0..&HFF. gt_POP_16 uses
            ' it with the byte at SP+1 as the high half.
            Return (iValH << 8) Or iValL
        End Function
        ''' <summary>
        ''' Reg16を Reg8に移動する
        ''' </summary>
        ''' <param name="oVal">Reg16</param>
        ''' <param name="iValH">H</param>
        ''' <param name="iValL">L</param>
        ''' <remarks></remarks>
        Public Sub gtMoveLngToIntHL(ByVal oVal As Integer, ByRef iValH As Integer, ByRef iValL As Integer)
            ' Splits a word through the ByRef arguments; oVal must be 0..&HFFFF for iValH to stay
            ' a byte.
            iValH = oVal >> 8
            iValL = oVal And &HFF
        End Sub

        ''' <summary>
        ''' Reg16から上位(Reg8)を獲得する
        ''' </summary>
        ''' <param name="Reg16">Adr16</param>
        ''' <returns>H(Reg8)</returns>
        ''' <remarks></remarks>
        Public Function giGetLngToIntH(ByVal Reg16 As Integer) As Integer
            ' Bare shift, correct only for inputs in 0..&HFFFF, which is why the split helpers
            ' below wrap before calling it.
            Return Reg16 >> 8
        End Function
        ''' <summary>
        ''' Reg16から下位(Reg8)を獲得する
        ''' </summary>
        ''' <param name="Reg16">Adr16</param>
        ''' <returns>L(Reg8)</returns>
        ''' <remarks></remarks>
        Public Function giGetLngToIntL(ByVal Reg16 As Integer) As Integer
            Return Reg16 And &HFF
        End Function

        ''' <summary>
        ''' 16 BIT Register 1を増加する
        ''' </summary>
        ''' <param name="oVal"></param>
        ''' <param name="Reg16"></param>
        ''' <remarks></remarks>
        Public Sub gt_INC_16TO16(ByVal oVal As Integer, ByRef Reg16 As Integer)
            ' Increments with wraparound and changes no flags: &HFFFF becomes &H0000. oVal and
            ' Reg16 may be the same field, because oVal is a copy taken before Reg16 is written.
            Reg16 = goGetLngToLng(oVal + 1)
        End Sub
        ''' <summary>
        ''' 16 BIT Register 1を減少する
        ''' </summary>
        ''' <param name="oVal"></param>
        ''' <param name="Reg16"></param>
        ''' <remarks></remarks>
        Public Sub gt_DEC_16TO16(ByVal oVal As Integer, ByRef Reg16 As Integer)
            ' &H0000 wraps to &HFFFF; flags are left alone.
            Reg16 = goGetLngToLng(oVal - 1)
        End Sub

        ''' <summary>
        ''' 16 BIT Register 1を増加して8 bit × 2にセットする
        ''' </summary>
        ''' <param name="oVal"></param>
        ''' <param name="RegH">高位</param>
        ''' <param name="RegL">低位</param>
        ''' <remarks></remarks>
        Public Sub gt_INC_16TO8(ByVal oVal As Integer, ByRef RegH As Integer, ByRef RegL As Integer)
            Dim oResult As Integer

            ' The wrap comes before the split, so H=&H00, L=&HFF gives H=&H01, L=&H00, and &HFFFF
            ' gives 0 in both halves.
            oResult = goGetLngToLng(oVal + 1)
            RegH = giGetLngToIntH(oResult)
            RegL = giGetLngToIntL(oResult)
        End Sub
        ''' <summary>
        ''' 16 BIT Register 1を減少して8 bit × 2にセットする
        ''' </summary>
        ''' <param name="oVal"></param>
        ''' <param name="RegH">高位</param>
        ''' <param name="RegL">低位</param>
        ''' <remarks></remarks>
        Public Sub gt_DEC_16TO8(ByVal oVal As Integer, ByRef RegH As Integer, ByRef RegL As Integer)
            Dim oResult As Integer

            ' &H0100 becomes H=&H00, L=&HFF, and &H0000 wraps to &HFF in both halves.
            oResult = goGetLngToLng(oVal - 1)
            RegH = giGetLngToIntH(oResult)
            RegL = giGetLngToIntL(oResult)
        End Sub

        ''' <summary>
        ''' Register 8 BIT Register 1を増加する
        ''' </summary>
        ''' <param name="iVal"></param>
        ''' <param name="Reg8"></param>
        ''' <remarks></remarks>
        Public Sub gt_INC_8TO8(ByVal iVal As Integer, ByRef Reg8 As Integer)
            Dim oResult As Integer

            ' The 8-bit increment never touches C; only N, H, PV, S and Z change. iVal is passed
            ' by value, so the flags below come from the old value even when Reg8 is the same
            ' register.
            Call PUT_Z80A_FLAG_N(0)
            oResult = iVal + 1
            Reg8 = oResult And &HFF
            ' H marks a carry out of bit 3, which happens only when the low nibble was F. PV marks
            ' the single signed overflow, &H7F to &H80. That input gives &H80 with H=1, PV=1, S=1
            ' and Z=0, while &HFF gives 0 with H=1 and Z=1.
            Call PUT_Z80A_FLAG_H(IIf((iVal And &HF) = &HF, 1, 0))
            Call PUT_Z80A_FLAG_PV(IIf(iVal = &H7F, 1, 0))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' Register 8 BIT Register 1を減少する
        ''' </summary>
        ''' <param name="iVal"></param>
        ''' <param name="Reg8"></param>
        ''' <remarks></remarks>
        Public Sub gt_DEC_8TO8(ByVal iVal As Integer, ByRef Reg8 As Integer)
            Dim oResult As Integer

            ' N is set for the decrement, and C again stays as it was.
            Call PUT_Z80A_FLAG_N(1)
            oResult = iVal - 1
            Reg8 = giGetIntToInt(oResult)
            ' H marks a borrow into bit 4, which happens when the low nibble was 0, and PV marks
            ' &H80 going to &H7F. An input of &H00 wraps to &HFF with H=1, S=1 and PV=0.
            Call PUT_Z80A_FLAG_H(IIf((iVal And &HF) = &H0, 1, 0))
            Call PUT_Z80A_FLAG_PV(IIf(iVal = &H80, 1, 0))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub

        ''' <summary>
        ''' 16 BIT Registerの加算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="Reg16">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_ADD_16TO16(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef Reg16 As Integer, Optional ByVal iCv As Integer = 0)
            ' Plain wrapper over ft_ADD_16TO16. With iCv left at 0, it acts as a 16-bit add that
            ' changes only N, C and H.
            ft_ADD_16TO16(oVal1, oVal2, Reg16, iCv)
        End Sub
        ''' <summary>
        ''' 16 BIT Registerの減算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="Reg16">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_SUB_16TO16(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef Reg16 As Integer, ByVal iCv As Integer)
            ' Wrapper over ft_SUB_16TO16. iCv has no default here, so each caller decides whether
            ' the carry is subtracted and whether PV, S and Z are set.
            ft_SUB_16TO16(oVal1, oVal2, Reg16, iCv)
        End Sub

        ''' <summary>
        ''' 16 BIT Registerの加算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="RegH">H</param>
        ''' <param name="RegL">L</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_ADD_16TO8(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef RegH As Integer, ByRef RegL As Integer, ByVal iCv As Integer)
            Dim oResult As Integer = 0

            ' The sum goes into a local first and is then split, so RegH and RegL receive the
            ' wrapped 16-bit result and the flags are exactly those of ft_ADD_16TO16.
            ft_ADD_16TO16(oVal1, oVal2, oResult, iCv)

            RegH = giGetLngToIntH(oResult)
            RegL = giGetLngToIntL(oResult)
        End Sub
        ''' <summary>
        ''' 16 BIT Registerの減算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="RegH">H</param>
        ''' <param name="RegL">L</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_SUB_16TO8(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef RegH As Integer, ByRef RegL As Integer, ByVal iCv As Integer)
            Dim oResult As Integer = 0

            ' Same pattern for subtraction: the difference is wrapped to 0..&HFFFF before it is
            ' split.
            ft_SUB_16TO16(oVal1, oVal2, oResult, iCv)

            RegH = giGetLngToIntH(oResult)
            RegL = giGetLngToIntL(oResult)
        End Sub

        ''' <summary>
        ''' 16 BIT Registerの加算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="Reg16">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub ft_ADD_16TO16(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef Reg16 As Integer, ByVal iCv As Integer)
            Dim oResult As Integer
            Dim iCf As Integer

            ' iCv selects one of two behaviours. With 0, it is a plain add that uses no carry and
            ' updates only N, C and H. With 1, it adds the current C and also updates PV, S and Z.
            Call PUT_Z80A_FLAG_N(0)
            iCf = IIf(iCv = 1, GET_Z80A_FLAG_C(), 0)
            ' oResult keeps any bit 16, and comparing it with the masked Reg16 gives C: &HFFFF + 1
            ' yields &H10000, so Reg16=0 and C=1.
            oResult = oVal1 + oVal2 + iCf
            Reg16 = oResult And &HFFFF
            Call PUT_Z80A_FLAG_C(IIf(Reg16 <> oResult, 1, 0))
            ' H is the carry out of bit 11, found by adding the low 12 bits: &H0FFF + &H0001 gives
            ' &H1000 with H=1 and C=0.
            Call PUT_Z80A_FLAG_H(IIf(((oVal1 And &HFFF) + (oVal2 And &HFFF) + iCf) > &HFFF, 1, 0))
            If iCv = 1 Then
                ' PV is set when both operands differ in bit 15 from the result. For &H7FFF + 1,
                ' (&H7FFF Xor &H8000) And (&H0001 Xor &H8000) And &H8000 = &H8000, so PV=1.
                Call PUT_Z80A_FLAG_PV(IIf((((oVal1 Xor oResult) And (oVal2 Xor oResult) And S_Flag16)) <> 0, 1, 0))
                Call PUT_Z80A_FLAG_S(giGet16Sign(Reg16))
                Call PUT_Z80A_FLAG_Z(giGet16Zero(Reg16))
            End If
        End Sub
        ''' <summary>
        ''' 16 BIT Registerの減算を行う
        ''' </summary>
        ''' <param name="oVal1">値１</param>
        ''' <param name="oVal2">値２</param>
        ''' <param name="Reg16">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub ft_SUB_16TO16(ByVal oVal1 As Integer, ByVal oVal2 As Integer, ByRef Reg16 As Integer, ByVal iCv As Integer)
            Dim oResult As Integer
            Dim iCf As Integer

            ' N=1. As in the add, iCv=1 subtracts the current C and also updates PV, S and Z.
            Call PUT_Z80A_FLAG_N(1)
            iCf = IIf(iCv = 1, GET_Z80A_FLAG_C(), 0)
            oResult = oVal1 - oVal2 - iCf
            ' goGetLngToLng lifts a negative difference by &H10000, so a borrow shows up as Reg16
            ' differing from oResult: &H0000 - 1 gives Reg16=&HFFFF and C=1.
            Reg16 = goGetLngToLng(oResult)
            Call PUT_Z80A_FLAG_C(IIf(Reg16 <> oResult, 1, 0))
            ' H is the borrow from bit 12: the low 12 bits of oVal1 are smaller than those of
            ' oVal2 plus the carry. &H1000 - 1 gives &H0FFF with H=1 and C=0.
            Call PUT_Z80A_FLAG_H(IIf((oVal1 And &HFFF) < ((oVal2 And &HFFF) + iCf), 1, 0))
            If iCv = 1 Then
                ' Overflow needs operands of opposite sign and a result whose sign differs from
                ' oVal1. For &H8000 - 1, (&H8001) And (&HFFFF) And &H8000 is &H8000, so &H7FFF
                ' comes with PV=1.
                Call PUT_Z80A_FLAG_PV(IIf((((oVal1 Xor oVal2) And (oVal1 Xor oResult) And S_Flag16)) <> 0, 1, 0))
                Call PUT_Z80A_FLAG_S(giGet16Sign(Reg16))
                Call PUT_Z80A_FLAG_Z(giGet16Zero(Reg16))
            End If
        End Sub

        ''' <summary>
        ''' 8 BIT Registerの加算を行う
        ''' </summary>
        ''' <param name="iVal1">値１</param>
        ''' <param name="iVal2">値２</param>
        ''' <param name="Reg8">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_ADD_8TO8(ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByRef Reg8 As Integer, Optional ByVal iCv As Integer = 0)
            Dim oResult As Integer
            Dim iCf As Integer

            ' Unlike ft_ADD_16TO16, all six of N, C, H, PV, S and Z are updated whatever iCv is;
            ' iCv only decides whether the current C joins the sum.
            Call PUT_Z80A_FLAG_N(0)
            iCf = IIf(iCv = 1, GET_Z80A_FLAG_C(), 0)
            oResult = iVal1 + iVal2 + iCf
            ' Reg8 is written before the flags. This is harmless when it is also an operand, since
            ' the operands are by-value copies, but it must not be Z80A_REG_F, because the flag
            ' writes that follow would overwrite the result.
            Reg8 = oResult And &HFF
            ' C comes from the unmasked sum. &HFF + 1 gives &H100, so Reg8=0 and C=1, and H=1
            ' because &HF + 1 exceeds &HF. PV stays 0, since (&H1FF) And (&H101) And &H80 is 0.
            ' &H7F + 1 instead gives &H80 with PV=1 and C=0.
            Call PUT_Z80A_FLAG_C(IIf(Reg8 <> oResult, 1, 0))
            Call PUT_Z80A_FLAG_H(IIf(((iVal1 And &HF) + (iVal2 And &HF) + iCf) > &HF, 1, 0))
            Call PUT_Z80A_FLAG_PV(IIf((((iVal1 Xor oResult) And (iVal2 Xor oResult) And S_Flag)) <> 0, 1, 0))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' 8 BIT Registerの減算を行う
        ''' </summary>
        ''' <param name="iVal1">値１</param>
        ''' <param name="iVal2">値２</param>
        ''' <param name="Reg8">値結果</param>
        ''' <param name="iCv">C flag {0:off/1:on}</param>
        ''' <remarks></remarks>
        Public Sub gt_SUB_8TO8(ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByRef Reg8 As Integer, Optional ByVal iCv As Integer = 0)
            Dim oResult As Integer
            Dim iCf As Integer

            Call PUT_Z80A_FLAG_N(1)
            iCf = IIf(iCv = 1, GET_Z80A_FLAG_C(), 0)
            oResult = iVal1 - iVal2 - iCf
            ' giGetIntToInt wraps a negative difference by &H100, so C is 1 exactly when the
            ' wrapped and raw values differ. &H00 - 1 gives &HFF with C=1, and &H10 - 1 gives &H0F
            ' with C=0 and H=1, because the low nibble 0 is less than 1.
            Reg8 = giGetIntToInt(oResult)
            Call PUT_Z80A_FLAG_C(IIf(Reg8 <> oResult, 1, 0))
            Call PUT_Z80A_FLAG_H(IIf((iVal1 And &HF) < ((iVal2 And &HF) + iCf), 1, 0))
            ' Overflow needs operands of opposite sign and a result whose sign differs from iVal1:
            ' &H80 - 1 gives &H7F with PV=1.
            Call PUT_Z80A_FLAG_PV(IIf((((iVal1 Xor iVal2) And (iVal1 Xor oResult) And S_Flag)) <> 0, 1, 0))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub

        ''' <summary>
        ''' Aの比較を行う
        ''' </summary>
        ''' <param name="iVal2">Val</param>
        ''' <remarks></remarks>
        Public Sub gt_CP(ByVal iVal2 As Integer)
            ' iResult only gives gt_SUB_8TO8 somewhere to write. With A=&H41 and &H41, the flags
            ' show Z=1 and C=0; with A=&H40 and &H41, Z=0 and C=1, because A is lower.
            Dim iResult As Integer

            ' A itself is left unchanged, and only the flags record A minus the value, as SUB sets
            ' them. PV is the signed overflow, which the block compares replace afterwards.
            Call gt_SUB_8TO8(Z80A_REG_A, iVal2, iResult)
        End Sub
        ''' <summary>
        ''' 8bit Registerの AND 演算を行い、Aに結果代入を行う
        ''' </summary>
        ''' <param name="iVal1">値１</param>
        ''' <param name="iVal2">値２</param>
        ''' <param name="Reg8">値結果</param>
        ''' <remarks></remarks>
        Public Sub gt_AND_8TO8(ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByRef Reg8 As Integer)
            ' The result goes to whatever Reg8 refers to, which need not be A. AND always sets H
            ' and clears C and N. PV takes the Gi_P_Table entry indexed by the result.
            Call PUT_Z80A_FLAG_N(0)
            Reg8 = iVal1 And iVal2
            Call PUT_Z80A_FLAG_C(0)
            Call PUT_Z80A_FLAG_H(1)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' 8bit Registerの XOR 演算を行い、Aに結果代入を行う
        ''' </summary>
        ''' <param name="iVal1">値１</param>
        ''' <param name="iVal2">値２</param>
        ''' <param name="Reg8">値結果</param>
        ''' <remarks></remarks>
        Public Sub gt_XOR_8TO8(ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByRef Reg8 As Integer)
            ' XOR clears H and C. A value XORed with itself gives 0, so Z=1 and S=0.
            Call PUT_Z80A_FLAG_N(0)
            Reg8 = iVal1 Xor iVal2
            Call PUT_Z80A_FLAG_C(0)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' 8bit Registerの OR 演算を行い、Aに結果代入を行う
        ''' </summary>
        ''' <param name="iVal1">値１</param>
        ''' <param name="iVal2">値２</param>
        ''' <param name="Reg8">値結果</param>
        ''' <remarks></remarks>
        Public Sub gt_OR_8TO8(ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByRef Reg8 As Integer)
            ' OR clears H and C as XOR does; only H differs from the flag pattern of AND.
            Call PUT_Z80A_FLAG_N(0)
            Reg8 = iVal1 Or iVal2
            Call PUT_Z80A_FLAG_C(0)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub

        ''' <summary>
        ''' Reg8からビットの数を得る
        ''' </summary>
        ''' <param name="iBit"></param>
        ''' <param name="Reg8"></param>
        ''' <remarks></remarks>
        Public Sub gt_BIT(ByVal iBit As Integer, ByVal Reg8 As Integer)
            ' Reg8 is passed by value, so testing never changes it. Z becomes 1 when Reg8 shares
            ' no set bit with the Gi_B_Table entry for iBit. C, S and PV are left as they were.
            Call PUT_Z80A_FLAG_N(0)
            Call PUT_Z80A_FLAG_Z(IIf((Reg8 And TBL.msxTBL.Gi_B_Table(iBit)) = 0, 1, 0))
            Call PUT_Z80A_FLAG_H(1)
        End Sub
        ''' <summary>
        ''' Reg8にビットの値をセットする
        ''' </summary>
        ''' <param name="iBit"></param>
        ''' <param name="Reg8"></param>
        ''' <remarks></remarks>
        Public Sub gt_SET(ByVal iBit As Integer, ByRef Reg8 As Integer)
            ' Ors in the Gi_B_Table entry for iBit; no flag changes.
            Reg8 = Reg8 Or TBL.msxTBL.Gi_B_Table(iBit)
        End Sub
        ''' <summary>
        ''' Reg8にビットをリセットする
        ''' </summary>
        ''' <param name="iBit"></param>
        ''' <param name="Reg8"></param>
        ''' <remarks></remarks>
        Public Sub gt_RES(ByVal iBit As Integer, ByRef Reg8 As Integer)
            ' Ands with the Gi_NB_Table entry for iBit; no flag changes.
            Reg8 = Reg8 And TBL.msxTBL.Gi_NB_Table(iBit)
        End Sub

        ''' <summary>
        ''' キャリービット値をセットする
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_SCF()
            ' Sets C and clears N and H; S, Z and PV keep their values.
            Call PUT_Z80A_FLAG_N(0)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_C(1)
        End Sub
        ''' <summary>
        ''' キャリービットの値を反転する
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_CCF()
            Dim iBit As Integer

            Call PUT_Z80A_FLAG_N(0)
            ' The old carry is copied into H before C is inverted, so C=1 becomes H=1, C=0, and
            ' C=0 becomes H=0, C=1.
            iBit = GET_Z80A_FLAG_C()
            Call PUT_Z80A_FLAG_H(iBit)
            If iBit = 0 Then
                Call PUT_Z80A_FLAG_C(1)
            Else
                Call PUT_Z80A_FLAG_C(0)
            End If
        End Sub

        ''' <summary>
        ''' 1バイトの補数をとる
        ''' </summary>
        ''' <remarks>flags S,Z, P/V, C are unaffected, N is set to 1 and H is set to 1.</remarks>
        Public Sub gt_CPL()
            Call PUT_Z80A_FLAG_N(1)
            Call PUT_Z80A_FLAG_H(1)
            ' Not on an Integer gives a negative number, which giGetIntToInt brings back into a
            ' byte: A=&H0F gives Not = -16, then -16 + &H100 = &HF0.
            Z80A_REG_A = giGetIntToInt(Not Z80A_REG_A)
        End Sub

        ''' <summary>
        ''' 2の補数をとる
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_NEG()
            Call PUT_Z80A_FLAG_N(1)
            Dim iVal As Integer = Z80A_REG_A
            ' oVal is the negation in full Integer range and stays unwrapped for the H test below.
            Dim oVal As Integer = -iVal
            Z80A_REG_A = giGetIntToInt(oVal)
            ' C is set for any nonzero A. A=&H01 gives -1, wrapped to &HFF, with C=1, S=1 and H=1,
            ' because 1 Xor -1 has bit 4 set. A=0 stays 0 with C=0 and Z=1, and A=&H80 stays &H80
            ' with PV=1.
            Call PUT_Z80A_FLAG_C(IIf(iVal <> 0, 1, 0))
            Call PUT_Z80A_FLAG_H(IIf(((iVal Xor oVal) And &H10) <> 0, 1, 0))
            Call PUT_Z80A_FLAG_PV(IIf(iVal = &H80, 1, 0))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Z80A_REG_A))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Z80A_REG_A))
        End Sub

        ''' <summary>
        ''' 10進化(BCD)
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_DAA()
            ' Corrects A after a BCD add or subtract. N selects the addition or the subtraction
            ' rules; then C, the old H and the two nibbles of A choose a correction iPos and
            ' whether C comes out set. The Ifs are independent, so the last match wins, and when
            ' none matches, iPos stays 0 and C is cleared.
            Dim iVal, iValH, iValL, iPos, iResult, earlyHalfC, early_c As Integer

            iVal = Z80A_REG_A
            iPos = 0
            iResult = 0
            early_c = 0
            iValH = iVal >> 4
            iValL = iVal And &HF
            earlyHalfC = GET_Z80A_FLAG_H()
            If GET_Z80A_FLAG_N() = 0 Then
                If GET_Z80A_FLAG_C() = 0 Then
                    If iValH <= 9 And earlyHalfC = 0 And iValL <= 9 Then iPos = &H0
                    ' Example after an add with C=0 and H=0: A=&H0A has high nibble 0 and low
                    ' nibble 10, so iPos=6 and A becomes &H10, with H=1 because &HA + 6 exceeds
                    ' &HF, and C=0.
                    If iValH <= 8 And earlyHalfC = 0 And iValL >= 10 Then iPos = &H6
                    If iValH <= 9 And earlyHalfC = 1 And iValL <= 3 Then iPos = &H6
                    If iValH >= 10 And earlyHalfC = 0 And iValL <= 9 Then iPos = &H60 : early_c = &H1
                    ' A=&H9A with no incoming carries matches here: &H9A + &H66 = &H100, so A
                    ' becomes &H00 with C=1 and Z=1.
                    If iValH >= 9 And earlyHalfC = 0 And iValL >= 10 Then iPos = &H66 : early_c = &H1
                    If iValH >= 10 And earlyHalfC = 1 And iValL <= 3 Then iPos = &H66 : early_c = &H1
                Else
                    ' With C already set by the add, the high nibble is at most 2 or 3, and &H60
                    ' or &H66 is added, so C stays set.
                    If iValH <= 2 And earlyHalfC = 0 And iValL <= 9 Then iPos = &H60 : early_c = &H1
                    If iValH <= 2 And earlyHalfC = 0 And iValL >= 10 Then iPos = &H66 : early_c = &H1
                    If iValH <= 3 And earlyHalfC = 1 And iValL <= 3 Then iPos = &H66 : early_c = &H1
                End If
            Else
                If GET_Z80A_FLAG_C() = 0 Then
                    If iValH <= 9 And earlyHalfC = 0 And iValL <= 9 Then iPos = &H0
                    ' In subtraction mode the corrections are added modulo &H100: &HFA acts as -6,
                    ' &HA0 as -&H60 and &H9A as -&H66, since giGetIntToInt drops the carry out of
                    ' bit 7.
                    If iValH <= 8 And earlyHalfC = 1 And iValL >= 6 Then iPos = &HFA
                Else
                    If iValH >= 7 And earlyHalfC = 0 And iValL <= 9 Then iPos = &HA0 : early_c = &H1
                    If iValH >= 6 And earlyHalfC = 1 And iValL >= 6 Then iPos = &H9A : early_c = &H1
                End If
            End If

            iResult = iVal + iPos
            Z80A_REG_A = giGetIntToInt(iResult)
            ' H is the carry out of the low nibble when the correction is added, computed from the
            ' original A. C comes only from early_c, not from the raw sum.
            Call PUT_Z80A_FLAG_H(IIf(((iVal And &HF) + (iPos And &HF)) > &HF, 1, 0))
            Call PUT_Z80A_FLAG_C(early_c)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Z80A_REG_A))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Z80A_REG_A))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Z80A_REG_A))
        End Sub

        ''' <summary>
        ''' PUSH演算+積み込み
        ''' </summary>
        ''' <param name="oVal">値</param>
        ''' <remarks></remarks>
        Public Sub gt_PUSH_16(ByVal oVal As Integer)
            ' The high byte goes to SP-1 and the low byte to SP-2 before SP moves, with each
            ' address wrapped. With SP=&H0000, pushing &H1234 writes &H12 at &HFFFF and &H34 at
            ' &HFFFE and leaves SP=&HFFFE.
            Call MEM.msxMEM.PUT_MSX_MEMORY(goGetLngToLng(Z80A_REG_SP - 1), giGetLngToIntH(oVal))
            Call MEM.msxMEM.PUT_MSX_MEMORY(goGetLngToLng(Z80A_REG_SP - 2), giGetLngToIntL(oVal))
            Z80A_REG_SP = goGetLngToLng(Z80A_REG_SP - 2)
        End Sub
        ''' <summary>
        ''' POP演算+Registerへ積み込み
        ''' </summary>
        ''' <param name="Reg16">値</param>
        ''' <remarks></remarks>
        Public Sub gt_POP_16(ByRef Reg16 As Integer)
            ' Reverses gt_PUSH_16: the low byte comes from SP and the high byte from SP+1, wrapped
            ' at &HFFFF, and then SP advances by 2. No flags change.
            Reg16 = goGetIntHLToLng(MEM.msxMEM.GET_MSX_MEMORY(((Z80A_REG_SP + 1) And &HFFFF)), MEM.msxMEM.GET_MSX_MEMORY(Z80A_REG_SP))
            Z80A_REG_SP = ((Z80A_REG_SP + 2) And &HFFFF)
        End Sub
        ''' <summary>
        ''' POP演算+Register 2へ積み込み
        ''' </summary>
        ''' <param name="RegH">値</param>
        ''' <param name="RegL">値</param>
        ''' <remarks></remarks>
        Public Sub gt_POP_16TO2(ByRef RegH As Integer, ByRef RegL As Integer)
            ' Same read order as gt_POP_16, but delivered as two bytes, so a pair held in separate
            ' fields, such as B and C, can be restored directly.
            RegH = MEM.msxMEM.GET_MSX_MEMORY(((Z80A_REG_SP + 1) And &HFFFF))
            RegL = MEM.msxMEM.GET_MSX_MEMORY(Z80A_REG_SP)
            Z80A_REG_SP = ((Z80A_REG_SP + 2) And &HFFFF)
        End Sub

        ''' <summary>
        ''' Register AのRLC演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RLCA()
            ' Passing iArg=1 limits the flag changes to N, H and C, so S, Z and PV keep their
            ' previous values. Calls that pass 0 instead have those three set from the result.
            gt_RLC(Z80A_REG_A, 1)
        End Sub
        ''' <summary>
        ''' Register AのRL演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RLA()
            gt_RL(Z80A_REG_A, 1)
        End Sub
        ''' <summary>
        ''' Register AのRRC演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RRCA()
            gt_RRC(Z80A_REG_A, 1)
        End Sub
        ''' <summary>
        ''' Register AのRR演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RRA()
            gt_RR(Z80A_REG_A, 1)
        End Sub

        ''' <summary>
        ''' Reg8のRLC演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>Carry&lt;-bit 7 ---------&lt; bit 0 &lt;----------+</remarks>
        Public Sub gt_RLC(ByRef Reg8 As Integer, ByVal iArg As Integer)
            Dim bit7 As Integer

            Call PUT_Z80A_FLAG_N(0)
            ' Bit 7 wraps into bit 0 and into C: &H81 becomes &H03 with C=1. Reg8 must start in
            ' 0..&HFF, because only the shifted value is masked.
            bit7 = IIf((Reg8 And &H80) = 0, 0, 1)
            Reg8 = ((Reg8 << 1) And &HFF) + bit7
            Call PUT_Z80A_FLAG_C(bit7)
            Call PUT_Z80A_FLAG_H(0)
            If iArg = 0 Then
                Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
                Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
                Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
            End If
        End Sub
        ''' <summary>
        ''' Reg8のRL演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>+----------&gt; bit 7 ---------&lt; bit 0 &lt;----------+</remarks>
        Public Sub gt_RL(ByRef Reg8 As Integer, ByVal iArg As Integer)
            Dim bit7 As Integer

            Call PUT_Z80A_FLAG_N(0)
            bit7 = IIf((Reg8 And &H80) = 0, 0, 1)
            ' The old C is read into bit 0 before the new C is stored from bit 7, and this order
            ' is what makes the rotation go through carry: &H80 with C=0 gives &H00 and C=1.
            Reg8 = ((Reg8 << 1) And &HFF) + GET_Z80A_FLAG_C()
            Call PUT_Z80A_FLAG_C(bit7)
            Call PUT_Z80A_FLAG_H(0)
            If iArg = 0 Then
                Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
                Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
                Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
            End If
        End Sub
        ''' <summary>
        ''' Reg8のRRC演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>+----------&gt; bit 7 -&gt; bit 0 ----------&gt; Carry</remarks>
        Public Sub gt_RRC(ByRef Reg8 As Integer, ByVal iArg As Integer)
            Dim bit0 As Integer

            Call PUT_Z80A_FLAG_N(0)
            ' Bit 0 moves to bit 7 and into C: &H01 becomes &H80 with C=1. The right shift is not
            ' masked, so Reg8 must be 0..&HFF for the result to stay a byte.
            bit0 = Reg8 And 1
            Reg8 = ((bit0 << 7) + (Reg8 >> 1))
            Call PUT_Z80A_FLAG_C(bit0)
            Call PUT_Z80A_FLAG_H(0)
            If iArg = 0 Then
                Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
                Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
                Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
            End If
        End Sub
        ''' <summary>
        ''' Reg8のRR演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>Carry -&gt; bit 7 -&gt; bit 0 ----------+</remarks>
        Public Sub gt_RR(ByRef Reg8 As Integer, ByVal iArg As Integer)
            Dim bit0 As Integer

            Call PUT_Z80A_FLAG_N(0)
            bit0 = Reg8 And 1
            ' The old C is shifted into bit 7 before C is replaced with bit 0. &H01 with C=1 gives
            ' &H80 and C=1, while &H01 with C=0 gives &H00 and C=1.
            Reg8 = ((GET_Z80A_FLAG_C() << 7) + (Reg8 >> 1))
            Call PUT_Z80A_FLAG_C(bit0)
            Call PUT_Z80A_FLAG_H(0)
            If iArg = 0 Then
                Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
                Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
                Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
            End If
        End Sub

        ''' <summary>
        ''' Reg8のSLA演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>Carry &lt;- bit 7 &lt;----------- bit 0 &lt;-- 0</remarks>
        Public Sub gt_SLA(ByRef Reg8 As Integer)
            Dim bit7 As Integer

            Call PUT_Z80A_FLAG_N(0)
            ' Bit 0 is filled with zero: &H80 becomes &H00 with C=1 and Z=1, and &H40 becomes &H80
            ' with S=1.
            bit7 = IIf((Reg8 And &H80) = 0, 0, 1)
            Reg8 = ((Reg8 << 1) And &HFF)
            Call PUT_Z80A_FLAG_C(bit7)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' Reg8のSLL演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>Carry &lt;- bit 7 &lt;----------- bit 0 &lt;-- 1</remarks>
        Public Sub gt_SLL(ByRef Reg8 As Integer)
            Dim bit7 As Integer

            Call PUT_Z80A_FLAG_N(0)
            bit7 = IIf((Reg8 And &H80) = 0, 0, 1)
            ' Bit 0 is filled with 1 instead of 0, so the result is never zero: &H80 becomes &H01
            ' with C=1 and Z=0.
            Reg8 = ((Reg8 << 1) And &HFF) + 1
            Call PUT_Z80A_FLAG_C(bit7)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' Reg8のSRL演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>0 -&gt; bit 7 -----&gt; bit 0 ---&gt; Carry</remarks>
        Public Sub gt_SRL(ByRef Reg8 As Integer)
            Dim bit0 As Integer

            Call PUT_Z80A_FLAG_N(0)
            bit0 = Reg8 And 1
            ' Bit 7 is filled with zero, which is why S is cleared outright rather than computed:
            ' &H01 becomes 0 with C=1 and Z=1.
            Reg8 = Reg8 >> 1
            Call PUT_Z80A_FLAG_C(bit0)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(0)
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub
        ''' <summary>
        ''' Reg8のSRA演算
        ''' </summary>
        ''' <param name="Reg8">Reg8</param>
        ''' <remarks>Bit 7 -----&gt; Bit 7 -----&gt; Bit 0 ---&gt; Carry</remarks>
        Public Sub gt_SRA(ByRef Reg8 As Integer)
            Dim bit0, bit7 As Integer

            Call PUT_Z80A_FLAG_N(0)
            bit0 = Reg8 And 1
            ' Bit 7 is copied back into itself, keeping the sign: &H81 becomes &HC0 with C=1 and
            ' S=1, and &H01 becomes 0 with C=1.
            bit7 = IIf((Reg8 And &H80) = 0, 0, 1)
            Reg8 = ((bit7 << 7) + (Reg8 >> 1))
            Call PUT_Z80A_FLAG_C(bit0)
            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(Reg8))
            Call PUT_Z80A_FLAG_S(giGet8Sign(Reg8))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(Reg8))
        End Sub

        ''' <summary>
        ''' Register AのRLD演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RLD()
            ' Rotates left the three nibbles formed by the low half of A and the two halves of
            ' (HL), keeping the high nibble of A: A=&H12 with (HL)=&H34 leaves A=&H13 and
            ' (HL)=&H42. C is not touched; S, Z and PV come from the new A.
            Dim Reg8_A, Reg8_H, Reg8_L, RegH, iVal As Integer

            Call PUT_Z80A_FLAG_N(0)
            RegH = Z80A_REG_A >> 4
            Reg8_A = Z80A_REG_A And &HF

            iVal = MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL())
            Reg8_H = iVal >> 4
            Reg8_L = iVal And &HF

            ' tmp holds the low nibble of A so that the three-way swap does not lose it.
            Dim tmp As Integer = Reg8_A
            Reg8_A = Reg8_H
            Reg8_H = Reg8_L
            Reg8_L = tmp

            Dim oResult As Integer = (RegH << 4) + Reg8_A
            Z80A_REG_A = oResult
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL(), (Reg8_H << 4) + Reg8_L)

            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(oResult))
            Call PUT_Z80A_FLAG_S(giGet8Sign(oResult))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(oResult))
        End Sub

        ''' <summary>
        ''' Register AのRRD演算
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub gt_RRD()
            ' The same nibbles rotate right: A=&H12 with (HL)=&H34 leaves A=&H14 and (HL)=&H23. HL
            ' is read twice, once for the load and once for the store, and it does not change in
            ' between.
            Dim Reg8_A, Reg8_H, Reg8_L, RegH, iVal As Integer

            Call PUT_Z80A_FLAG_N(0)
            RegH = Z80A_REG_A >> 4
            Reg8_A = Z80A_REG_A And &HF

            iVal = MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL())
            Reg8_H = iVal >> 4
            Reg8_L = iVal And &HF

            Dim tmp As Integer = Reg8_A
            Reg8_A = Reg8_L
            Reg8_L = Reg8_H
            Reg8_H = tmp

            Dim oResult As Integer = (RegH << 4) + Reg8_A
            Z80A_REG_A = oResult
            MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_HL(), (Reg8_H << 4) + Reg8_L)

            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(TBL.msxTBL.Gi_P_Table(oResult))
            Call PUT_Z80A_FLAG_S(giGet8Sign(oResult))
            Call PUT_Z80A_FLAG_Z(giGet8Zero(oResult))
        End Sub

        ''' <summary>
        ''' Blockを移動する
        ''' </summary>
        ''' <remarks>(DE)←(HL),HL+1,DE+1,BC-1</remarks>
        Public Sub gt_LDI()
            ' Copies one byte, steps HL and DE up and BC down, each wrapping at 16 bits. PV shows
            ' whether BC is still nonzero after the step: BC=1 ends at 0 with PV=0, and BC=0 wraps
            ' to &HFFFF with PV=1. C, S and Z are unchanged.
            Call PUT_Z80A_FLAG_N(0)
            Call MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_DE(), MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL()))
            Call PUT_Z80A_REG_HL(goGetLngToLng(GET_Z80A_REG_HL + 1))
            Call PUT_Z80A_REG_DE(goGetLngToLng(GET_Z80A_REG_DE + 1))
            Call PUT_Z80A_REG_BC(goGetLngToLng(GET_Z80A_REG_BC - 1))

            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
        End Sub

        ''' <summary>
        ''' 複数Bockを移動する
        ''' </summary>
        ''' <remarks>(DE)←(HL),HL+1,DE+1,BC-1を繰り返す</remarks>
        Public Sub gt_LDIR()
            ' Works on local copies of HL, DE and BC and writes them back only after the loop, so
            ' the register fields show the starting values until the copy ends.
            Call PUT_Z80A_FLAG_N(0)
            Dim iVal1 As Integer = GET_Z80A_REG_HL()
            Dim iVal2 As Integer = GET_Z80A_REG_DE()
            Dim iVal3 As Integer = GET_Z80A_REG_BC()

            ' The Do loop copies once before testing, so BC=0 on entry wraps to &HFFFF and moves
            ' 65536 bytes. Each repeat after the first adds 21 to Gi_Z80A_CLOCK, and the end adds
            ' &H10 (16): BC=3 copies three bytes and adds 2*21 + 16 = 58.
            Do
                Call MEM.msxMEM.PUT_MSX_MEMORY(iVal2, MEM.msxMEM.GET_MSX_MEMORY(iVal1))
                iVal1 = goGetLngToLng(iVal1 + 1)
                iVal2 = goGetLngToLng(iVal2 + 1)
                iVal3 = goGetLngToLng(iVal3 - 1)
                ' goGetLngToLng keeps iVal3 in 0..&HFFFF, so this test stops only at exactly 0.
                If iVal3 <= 0 Then Exit Do
                MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + 21
            Loop

            MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + &H10
            Call PUT_Z80A_REG_HL(iVal1)
            Call PUT_Z80A_REG_DE(iVal2)
            Call PUT_Z80A_REG_BC(iVal3)

            Call PUT_Z80A_FLAG_H(0)
            ' PV is cleared because BC is 0 whenever the loop exits.
            Call PUT_Z80A_FLAG_PV(0)
        End Sub

        ''' <summary>
        ''' Blockを移動する
        ''' </summary>
        ''' <remarks>(DE)←(HL),HL-1,DE-1,BC-1</remarks>
        Public Sub gt_LDD()
            ' Mirror of gt_LDI with HL and DE stepping down; HL=&H0000 wraps to &HFFFF.
            Call PUT_Z80A_FLAG_N(0)
            Call MEM.msxMEM.PUT_MSX_MEMORY(GET_Z80A_REG_DE(), MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL()))
            Call PUT_Z80A_REG_HL(goGetLngToLng(GET_Z80A_REG_HL - 1))
            Call PUT_Z80A_REG_DE(goGetLngToLng(GET_Z80A_REG_DE - 1))
            Call PUT_Z80A_REG_BC(goGetLngToLng(GET_Z80A_REG_BC - 1))

            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
        End Sub

        ''' <summary>
        ''' 複数Bockを移動する
        ''' </summary>
        ''' <remarks>(DE)←(HL),HL-1,DE-1,BC-1を繰り返す</remarks>
        Public Sub gt_LDDR()
            ' Mirror of gt_LDIR stepping down, with the same local copies, the same clock charges
            ' (21 per repeat, 16 at the end) and the same 65536-byte copy when BC=0 on entry.
            Call PUT_Z80A_FLAG_N(0)
            Dim iVal1 As Integer = GET_Z80A_REG_HL()
            Dim iVal2 As Integer = GET_Z80A_REG_DE()
            Dim iVal3 As Integer = GET_Z80A_REG_BC()

            Do
                Call MEM.msxMEM.PUT_MSX_MEMORY(iVal2, MEM.msxMEM.GET_MSX_MEMORY(iVal1))
                iVal1 = goGetLngToLng(iVal1 - 1)
                iVal2 = goGetLngToLng(iVal2 - 1)
                iVal3 = goGetLngToLng(iVal3 - 1)
                If iVal3 <= 0 Then Exit Do
                MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + 21
            Loop

            MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + &H10
            Call PUT_Z80A_REG_HL(iVal1)
            Call PUT_Z80A_REG_DE(iVal2)
            Call PUT_Z80A_REG_BC(iVal3)

            Call PUT_Z80A_FLAG_H(0)
            Call PUT_Z80A_FLAG_PV(0)
        End Sub

        ''' <summary>
        ''' Compare 1 Byte
        ''' </summary>
        ''' <remarks>Aと(HL)の比較、
        '''          HL+1, BC-1
        ''' </remarks>
        Public Sub gt_CPI()
            ' A is not changed. S, Z and H come from gt_CP, which compares A with the byte at the
            ' old HL before HL and BC move.
            Call PUT_Z80A_FLAG_N(1)
            Dim iC As Integer = GET_Z80A_FLAG_C()
            Call gt_CP(MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL()))
            Call PUT_Z80A_REG_HL(goGetLngToLng(GET_Z80A_REG_HL + 1))
            Call PUT_Z80A_REG_BC(goGetLngToLng(GET_Z80A_REG_BC - 1))
            ' gt_CP sets PV and C from the compare, so PV is set again here from the decremented
            ' BC, and C is put back as it was. For example, BC=1 becomes 0 and PV=0.
            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
            Call PUT_Z80A_FLAG_C(iC)
        End Sub
        ''' <summary>
        ''' Compare 1 Block
        ''' </summary>
        ''' <remarks>Aと(HL)の比較、
        '''          HL+1, BC-1、
        '''          BC &lt;&gt; 0 かつ Z が 0であるとき
        '''          HLを更新する
        ''' </remarks>
        Public Sub gt_CPIR()
            ' Scans upward from HL using local copies of HL and BC. The loop stops after the first
            ' matching byte (Z=1) or when BC reaches 0, and HL then points just past the last byte
            ' compared.
            Call PUT_Z80A_FLAG_N(1)
            Dim iC As Integer = GET_Z80A_FLAG_C()
            Dim iVal1 As Integer = GET_Z80A_REG_HL()
            Dim iVal2 As Integer = GET_Z80A_REG_BC()

            Do
                ' Example: A=&H41, the bytes &H40 and &H41 at HL, and BC=5. The first compare
                ' fails, BC becomes 4 and 21 is added; the second matches, so the loop exits with
                ' HL advanced by 2, BC=3, PV=1 and Z=1, and the clock gains 21 + 16. BC=0 on entry
                ' wraps to &HFFFF and allows up to 65536 compares.
                Call gt_CP(MEM.msxMEM.GET_MSX_MEMORY(iVal1))
                iVal1 = goGetLngToLng(iVal1 + 1)
                iVal2 = goGetLngToLng(iVal2 - 1)
                ' The VB And evaluates both sides, and the Z it reads is the one gt_CP has just
                ' set for this byte.
                If Not ((iVal2 <> 0) And (GET_Z80A_FLAG_Z() <> 1)) Then Exit Do
                MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + 21
            Loop

            MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + &H10
            Call PUT_Z80A_REG_HL(iVal1)
            Call PUT_Z80A_REG_BC(iVal2)

            ' S, Z and H remain those of the last compare; PV and C are then set from the final BC
            ' and the saved carry.
            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
            Call PUT_Z80A_FLAG_C(iC)
        End Sub

        ''' <summary>
        ''' Compare 1 Byte
        ''' </summary>
        ''' <remarks>Aと(HL)の比較、
        '''          HL-1, BC-1
        ''' </remarks>
        Public Sub gt_CPD()
            ' Like gt_CPI, but HL steps down; HL=&H0000 wraps to &HFFFF.
            Call PUT_Z80A_FLAG_N(1)
            Dim iC As Integer = GET_Z80A_FLAG_C()
            Call gt_CP(MEM.msxMEM.GET_MSX_MEMORY(GET_Z80A_REG_HL()))
            Call PUT_Z80A_REG_HL(goGetLngToLng(GET_Z80A_REG_HL - 1))
            Call PUT_Z80A_REG_BC(goGetLngToLng(GET_Z80A_REG_BC - 1))
            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
            Call PUT_Z80A_FLAG_C(iC)
        End Sub

        ''' <summary>
        ''' Compare 1 Byte
        ''' </summary>
        ''' <remarks>Aと(HL)の比較、
        '''          HL-1, BC-1、
        '''          BC &lt;&gt; 0 かつ Z が 0であるとき
        '''          HLを更新する
        ''' </remarks>
        Public Sub gt_CPDR()
            ' Mirror of gt_CPIR scanning downward. On a match, HL ends one below the matching
            ' byte; the exit rule, clock charges and BC=0 wraparound are the same.
            Call PUT_Z80A_FLAG_N(1)
            Dim iC As Integer = GET_Z80A_FLAG_C()
            Dim iVal1 As Integer = GET_Z80A_REG_HL()
            Dim iVal2 As Integer = GET_Z80A_REG_BC()

            Do
                Call gt_CP(MEM.msxMEM.GET_MSX_MEMORY(iVal1))
                iVal1 = goGetLngToLng(iVal1 - 1)
                iVal2 = goGetLngToLng(iVal2 - 1)
                If Not ((iVal2 <> 0) And (GET_Z80A_FLAG_Z() <> 1)) Then Exit Do
                MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + 21
            Loop

            MSX.msxMSX.Gi_Z80A_CLOCK = MSX.msxMSX.Gi_Z80A_CLOCK + &H10
            Call PUT_Z80A_REG_HL(iVal1)
            Call PUT_Z80A_REG_BC(iVal2)

            Call PUT_Z80A_FLAG_PV(IIf(GET_Z80A_REG_BC > 0, 1, 0))
            Call PUT_Z80A_FLAG_C(iC)
        End Sub

#End Region

    End Module
End Namespace
#End Region
