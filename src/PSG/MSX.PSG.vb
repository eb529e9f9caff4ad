' Keeps a copy of the sixteen PSG registers and turns register writes into MIDI-ready values. Each
' MSX_PSG_REG_Rnn_WRITE handler expects the new byte to already be stored in MSX_PSG_REG. It
' decodes that register into the tone, noise, mixer, volume and envelope fields. For tone, noise
' and volume it also recomputes the matching Gi_MIDI_ value. Note numbers come from a nearest
' match against Gd_MSX_PSG_Oct_Hz, so MSX_Compute_Oct_Hz must run after MSX_INIT_PSG, which zeroes
' that table. The _Bak fields are left for the MIDI output module to track what is sounding.
Imports vnMSX2.PPI
Imports vnMSX2.MSX
Imports vnMSX2.Z80A

Namespace PSG
Module msxPSG
    ''' <summary>
    ''' Indexed by register number 0 to 15; the write handlers only read it, while
    ''' SET_MSX_PSG_STATUS fills entry 14.
    ''' </summary>
    Public MSX_PSG_REG(15) As Integer
    ''' <summary>
    ''' Frequency in Hz for each MIDI note 0 to 127, rising with the index; the nearest-note search
    ''' depends on that order.
    ''' </summary>
    Public Gd_MSX_PSG_Oct_Hz(127) As Double
    Public Go_MSX_PSG_TONE_A, Gi_MSX_PSG_VEV_A, Gi_MSX_PSG_VOL_A As Integer
    Public Go_MSX_PSG_TONE_B, Gi_MSX_PSG_VEV_B, Gi_MSX_PSG_VOL_B As Integer
    Public Go_MSX_PSG_TONE_C, Gi_MSX_PSG_VEV_C, Gi_MSX_PSG_VOL_C As Integer
    Public Go_MSX_PSG_NOISE As Integer
    Public Go_MSX_PSG_TONE_EV, Gi_MSX_PSG_PATN_EV As Integer
    Public Gi_MSX_PSG_T_ON_A, Gi_MSX_PSG_T_ON_B, Gi_MSX_PSG_T_ON_C As Integer
    Public Gi_MSX_PSG_N_ON_A, Gi_MSX_PSG_N_ON_B, Gi_MSX_PSG_N_ON_C As Integer
    '===========================================================================================================================================================
    Public Gi_MIDI_TON_A, Gi_MIDI_TON_B, Gi_MIDI_TON_C, Gi_MIDI_TON_NS As Integer
    Public Gi_MIDI_VOL_A, Gi_MIDI_VOL_B, Gi_MIDI_VOL_C As Integer
    ''' <summary>
    ''' Last state sent to MIDI per channel (note sounding, note number, envelope flag, velocity),
    ''' compared on the next output call so unchanged notes are not resent.
    ''' </summary>
    Public Gi_MSX_PSG_T_ON_A_Bak, Gi_MSX_PSG_T_ON_B_Bak, Gi_MSX_PSG_T_ON_C_Bak As Integer
    Public Gi_MIDI_TON_A_Bak, Gi_MIDI_TON_B_Bak, Gi_MIDI_TON_C_Bak As Integer
    Public Gi_MIDI_VEV_A_Bak, Gi_MIDI_VEV_B_Bak, Gi_MIDI_VEV_C_Bak As Integer
    Public Gi_MIDI_VOL_A_Bak, Gi_MIDI_VOL_B_Bak, Gi_MIDI_VOL_C_Bak As Integer

    ''' <summary>
    ''' Resets everything to 0 except the six mixer flags, which start at 1; until
    ''' MSX_Compute_Oct_Hz refills the table, every nonzero period converts to note 0.
    ''' </summary>
    Public Sub MSX_INIT_PSG()
        Dim ix As Integer
        For ix = 0 To 15
            MSX_PSG_REG(ix) = 0
        Next ix
        For ix = 0 To 127
            Gd_MSX_PSG_Oct_Hz(ix) = 0
        Next ix
        Go_MSX_PSG_TONE_A = 0 : Gi_MSX_PSG_VEV_A = 0 : Gi_MSX_PSG_VOL_A = 0
        Go_MSX_PSG_TONE_B = 0 : Gi_MSX_PSG_VEV_B = 0 : Gi_MSX_PSG_VOL_B = 0
        Go_MSX_PSG_TONE_C = 0 : Gi_MSX_PSG_VEV_C = 0 : Gi_MSX_PSG_VOL_C = 0
        Go_MSX_PSG_NOISE = 0
        Go_MSX_PSG_TONE_EV = 0 : Gi_MSX_PSG_PATN_EV = 0
        Gi_MSX_PSG_T_ON_A = 1 : Gi_MSX_PSG_T_ON_B = 1 : Gi_MSX_PSG_T_ON_C = 1
        Gi_MSX_PSG_N_ON_A = 1 : Gi_MSX_PSG_N_ON_B = 1 : Gi_MSX_PSG_N_ON_C = 1
        '=======================================================================================================================================================
        Gi_MIDI_TON_A = 0 : Gi_MIDI_TON_B = 0 : Gi_MIDI_TON_C = 0 : Gi_MIDI_TON_NS = 0
        Gi_MIDI_VOL_A = 0 : Gi_MIDI_VOL_B = 0 : Gi_MIDI_VOL_C = 0
        Gi_MSX_PSG_T_ON_A_Bak = 0 : Gi_MSX_PSG_T_ON_B_Bak = 0 : Gi_MSX_PSG_T_ON_C_Bak = 0
        Gi_MIDI_TON_A_Bak = 0 : Gi_MIDI_TON_B_Bak = 0 : Gi_MIDI_TON_C_Bak = 0
        Gi_MIDI_VEV_A_Bak = 0 : Gi_MIDI_VEV_B_Bak = 0 : Gi_MIDI_VEV_C_Bak = 0
        Gi_MIDI_VOL_A_Bak = 0 : Gi_MIDI_VOL_B_Bak = 0 : Gi_MIDI_VOL_C_Bak = 0
    End Sub

    ''' <summary>
    ''' Builds the register 14 input byte with active-low bits: a bit stays 1 unless its key is held
    ''' while Gi_MSX_JoyOn is 1. Bits 7 and 6 are never set because CMTDT and CMTVL are always 0.
    ''' Example: joystick on with only Right held gives 32+16+4+2+1 = 55 (&amp;H37), and joystick
    ''' off gives 63.
    ''' </summary>
    Public Sub SET_MSX_PSG_STATUS()
        '------------------------------------------------------------
        '7| b7 カセットデータ入力
        '3| b3 CURSOR RIGHT KEY  押して時 1
        '2| b2 CURSOR LEFT KEY   押して時 1
        '1| b1 CURSOR DOWN KEY  押して時 1
        '0| b0 CURSOR UP KEY    押して時 1
        '------------------------------------------------------------
        Dim CMTDT, CMTVL, KEY6, KEYSPC, KeyRight, KeyLeft, KeyUp, KeyDown As Integer
        Dim vi As Integer = 0
        CMTDT = vi
        CMTVL = vi
        KEY6 = IIf(Gb_MSX_KEY_Z() And Gi_MSX_JoyOn = 1, 0, 1)
        KEYSPC = IIf(Gb_MSX_KEY_X() And Gi_MSX_JoyOn = 1, 0, 1)
        KeyRight = IIf(Gb_MSX_KEY_Right() And Gi_MSX_JoyOn = 1, 0, 1)
        KeyLeft = IIf(Gb_MSX_KEY_Left() And Gi_MSX_JoyOn = 1, 0, 1)
        KeyDown = IIf(Gb_MSX_KEY_Down() And Gi_MSX_JoyOn = 1, 0, 1)
        KeyUp = IIf(Gb_MSX_KEY_Up() And Gi_MSX_JoyOn = 1, 0, 1)
        Dim ibin As Integer = 0
        If CMTDT = 1 Then ibin = ibin + 128
        If CMTVL = 1 Then ibin = ibin + 64
        If KEY6 = 1 Then ibin = ibin + 32
        If KEYSPC = 1 Then ibin = ibin + 16
        If KeyRight = 1 Then ibin = ibin + &H8
        If KeyLeft = 1 Then ibin = ibin + &H4
        If KeyDown = 1 Then ibin = ibin + &H2
        If KeyUp = 1 Then ibin = ibin + &H1
        MSX_PSG_REG(&HE) = ibin
    End Sub

    ''' <summary>
    ''' Writing either R0 or R1 rebuilds the period from both, with R1's low four bits as the high
    ''' argument and R0 as the low one, so the order of the two writes does not matter.
    ''' </summary>
    Public Sub MSX_PSG_REG_R00_WRITE()
        '$CHANNEL A -------------
        Go_MSX_PSG_TONE_A = goGetIntHLToLng(MSX_PSG_REG(&H1) And 15, MSX_PSG_REG(&H0))
        MSX_PSG_MIDI_TONE_A()
    End Sub

    Public Sub MSX_PSG_REG_R01_WRITE()
        Go_MSX_PSG_TONE_A = goGetIntHLToLng(MSX_PSG_REG(&H1) And 15, MSX_PSG_REG(&H0))
        MSX_PSG_MIDI_TONE_A()
    End Sub

    ''' <summary>
    ''' Channel B counterpart of R0 and R1, using R3's low four bits and R2.
    ''' </summary>
    Public Sub MSX_PSG_REG_R02_WRITE()
        '$CHANNEL B -------------------
        Go_MSX_PSG_TONE_B = goGetIntHLToLng(MSX_PSG_REG(&H3) And 15, MSX_PSG_REG(&H2))
        MSX_PSG_MIDI_TONE_B()
    End Sub

    Public Sub MSX_PSG_REG_R03_WRITE()
        Go_MSX_PSG_TONE_B = goGetIntHLToLng(MSX_PSG_REG(&H3) And 15, MSX_PSG_REG(&H2))
        MSX_PSG_MIDI_TONE_B()
    End Sub

    ''' <summary>
    ''' Channel C counterpart, using R5's low four bits and R4.
    ''' </summary>
    Public Sub MSX_PSG_REG_R04_WRITE()
        '$CHANNEL C -------------------
        Go_MSX_PSG_TONE_C = goGetIntHLToLng(MSX_PSG_REG(&H5) And 15, MSX_PSG_REG(&H4))
        MSX_PSG_MIDI_TONE_C()
    End Sub

    Public Sub MSX_PSG_REG_R05_WRITE()
        Go_MSX_PSG_TONE_C = goGetIntHLToLng(MSX_PSG_REG(&H5) And 15, MSX_PSG_REG(&H4))
        MSX_PSG_MIDI_TONE_C()
    End Sub

    ''' <summary>
    ''' Keeps the low five bits (0 to 31), then converts them through the noise path of
    ''' fi_GET_TON_TO_MIDI.
    ''' </summary>
    Public Sub MSX_PSG_REG_R06_WRITE()
        '$NOISE -----------------------
        Go_MSX_PSG_NOISE = MSX_PSG_REG(&H6) And 31
        MSX_PSG_MIDI_NOISE()
    End Sub

    ''' <summary>
    ''' Each flag is 1 when its R7 bit is set: bits 0 to 2 for tone on A, B and C, and bits 3 to 5
    ''' for noise; bits 6 and 7 are ignored.
    ''' </summary>
    Public Sub MSX_PSG_REG_R07_WRITE()
        '$MIXING SETTER --------------
        'Rミキサー
        Gi_MSX_PSG_N_ON_C = IIf((MSX_PSG_REG(&H7) And 32) = 0, 0, 1)
        Gi_MSX_PSG_N_ON_B = IIf((MSX_PSG_REG(&H7) And 16) = 0, 0, 1)
        Gi_MSX_PSG_N_ON_A = IIf((MSX_PSG_REG(&H7) And 8) = 0, 0, 1)
        Gi_MSX_PSG_T_ON_C = IIf((MSX_PSG_REG(&H7) And 4) = 0, 0, 1)
        Gi_MSX_PSG_T_ON_B = IIf((MSX_PSG_REG(&H7) And 2) = 0, 0, 1)
        Gi_MSX_PSG_T_ON_A = IIf((MSX_PSG_REG(&H7) And 1) = 0, 0, 1)
    End Sub

    ''' <summary>
    ''' Bit 4 becomes the envelope flag and bits 0 to 3 the volume 0 to 15; the volume is kept even
    ''' when the flag is set, though output then uses full velocity.
    ''' </summary>
    Public Sub MSX_PSG_REG_R08_WRITE()
        '$CHANNEL A ------------------
        'Rエンベロープ A
        Gi_MSX_PSG_VEV_A = IIf((MSX_PSG_REG(&H8) And 16) = 0, 0, 1)
        Gi_MSX_PSG_VOL_A = MSX_PSG_REG(&H8) And 15
        MSX_PSG_MIDI_VOL_A()
    End Sub

    Public Sub MSX_PSG_REG_R09_WRITE()
        '$CHANNEL B ------------------
        'Rエンベロープ B
        Gi_MSX_PSG_VEV_B = IIf((MSX_PSG_REG(&H9) And 16) = 0, 0, 1)
        Gi_MSX_PSG_VOL_B = MSX_PSG_REG(&H9) And 15
        MSX_PSG_MIDI_VOL_B()
    End Sub

    Public Sub MSX_PSG_REG_R10_WRITE()
        '$CHANNEL C ------------------
        'Rエンベロープ C
        Gi_MSX_PSG_VEV_C = IIf((MSX_PSG_REG(&HA) And 16) = 0, 0, 1)
        Gi_MSX_PSG_VOL_C = MSX_PSG_REG(&HA) And 15
        MSX_PSG_MIDI_VOL_C()
    End Sub

    ''' <summary>
    ''' R11 and R12 both rebuild the period from R12 as the high part and R11 as the low part, so
    ''' either write alone updates it.
    ''' </summary>
    Public Sub MSX_PSG_REG_R11_WRITE()
        'エンベロープ・ピリオド下位 Go_MSX_PSG_TONE_EV
        Go_MSX_PSG_TONE_EV = goGetIntHLToLng(MSX_PSG_REG(&HC), MSX_PSG_REG(&HB))
    End Sub

    Public Sub MSX_PSG_REG_R12_WRITE()
        'エンベロープ・ピリオド上位 Go_MSX_PSG_TONE_EV
        Go_MSX_PSG_TONE_EV = goGetIntHLToLng(MSX_PSG_REG(&HC), MSX_PSG_REG(&HB))
    End Sub

    Public Sub MSX_PSG_REG_R13_WRITE()
        'エンベロープ・シェイプ
        Gi_MSX_PSG_PATN_EV = MSX_PSG_REG(&HD) And 15
    End Sub

    ''' <summary>
    ''' A period of 0 yields note -1, which the output routines treat as no note.
    ''' </summary>
    Public Sub MSX_PSG_MIDI_TONE_A()
        Gi_MIDI_TON_A = fi_GET_TON_TO_MIDI(Go_MSX_PSG_TONE_A, 0)
    End Sub

    Public Sub MSX_PSG_MIDI_TONE_B()
        Gi_MIDI_TON_B = fi_GET_TON_TO_MIDI(Go_MSX_PSG_TONE_B, 0)
    End Sub

    Public Sub MSX_PSG_MIDI_TONE_C()
        Gi_MIDI_TON_C = fi_GET_TON_TO_MIDI(Go_MSX_PSG_TONE_C, 0)
    End Sub

    Public Sub MSX_PSG_MIDI_NOISE()
        Gi_MIDI_TON_NS = fi_GET_TON_TO_MIDI(Go_MSX_PSG_NOISE, 1)
    End Sub

    Public Sub MSX_PSG_MIDI_VOL_A() '' 音量A
        Gi_MIDI_VOL_A = fi_GET_VOL_TO_MIDI(Gi_MSX_PSG_VOL_A)
    End Sub

    Public Sub MSX_PSG_MIDI_VOL_B() '' 音量B
        Gi_MIDI_VOL_B = fi_GET_VOL_TO_MIDI(Gi_MSX_PSG_VOL_B)
    End Sub

    Public Sub MSX_PSG_MIDI_VOL_C() '' 音量C
        Gi_MIDI_VOL_C = fi_GET_VOL_TO_MIDI(Gi_MSX_PSG_VOL_C)
    End Sub

    ''' <summary>
    ''' Frequency is 111860.78125 divided by the period, and divided by a further 10 for noise (iNos
    ''' not 0). Because the table rises, distances shrink until the closest note and then grow, so
    ''' the loop stops at the first entry that is not closer. Example: period 254 gives about 440.4
    ''' Hz, which matches entry 69; noise 31 gives about 360.8 Hz, which matches entry 66. The
    ''' function returns -1 for period 0. It returns 0 when the first distance is not below 12545.
    ''' </summary>
    Private Function fi_GET_TON_TO_MIDI(ByVal oTon As Integer, _
                                        ByVal iNos As Integer) As Integer
        Dim id As Integer = 0
        Dim bMax As Double = 0
        Dim gDt As Double = 0
        Dim vDT As Double
        Dim i As Integer = 0
        fi_GET_TON_TO_MIDI = -1
        If oTon = 0 Then Exit Function
        If iNos = 0 Then
            vDT = 111860.78125 / oTon
        Else
            vDT = 111860.78125 / oTon / 10
        End If
        bMax = 12545
        For i = 0 To 127
            gDt = Math.Abs(vDT - Gd_MSX_PSG_Oct_Hz(i))
            If gDt < bMax Then
                bMax = gDt
                id = i
            Else
                Exit For
            End If
        Next
        Return id
    End Function

    ''' <summary>
    ''' Rounds with CInt: 10 gives 85, and 15 gives 127.5, which rounds to 128 and is clamped to
    ''' 127.
    ''' </summary>
    Private Function fi_GET_VOL_TO_MIDI(ByVal iVol As Integer) As Integer
        Dim vDT As Integer
        vDT = CInt(iVol * 8.5)
        If vDT > 127 Then vDT = 127
        Return vDT
    End Function

    ''' <summary>
    ''' Equal temperament around entry 69 = 440 Hz, with a factor of 2^(1/12) per step: entry 81 is
    ''' 880 Hz and entry 57 is 220 Hz.
    ''' </summary>
    Public Sub MSX_Compute_Oct_Hz()
        'MIDI : A5 = 440 hz('69)
        Dim od As Double
        Gd_MSX_PSG_Oct_Hz(69) = 440 '' MIDI A5
        Dim i, oc As Integer
        oc = 0
        For i = 70 To 127
            oc = oc + 1
            od = 440 * (2 ^ (oc / 12))
            Gd_MSX_PSG_Oct_Hz(i) = od
        Next
        oc = 0
        For i = 68 To 0 Step -1
            oc = oc - 1
            od = 440 * (2 ^ (oc / 12))
            Gd_MSX_PSG_Oct_Hz(i) = od
        Next
    End Sub

End Module
End Namespace
