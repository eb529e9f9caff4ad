' Holds the emulator's shared machine state as public module fields and performs start-up.
' MSX_INIT reads GiMSX2 and GiDISK, so these must be assigned before it runs. It uses them to
' choose which ROMs to load, after calling each subsystem's MSX_INIT_ routine and building the
' lookup tables. The other fields are plain globals that other modules read and write. Four
' helpers filter a user-supplied path by its extension and return an empty string when it does not
' qualify.
Option Explicit On

Imports vnMSX2.Z80A.msxZ80A
Imports vnMSX2.INT.msxINT
Imports vnMSX2.MEM.msxMEM
Imports vnMSX2.IO.msxIO
Imports vnMSX2.PPI.msxPPI
Imports vnMSX2.VDT.msxVDT
Imports vnMSX2.PSG.msxPSG
Imports vnMSX2.FDC.msxFDC
Imports vnMSX2.TBL.msxTBL
Imports vnMSX2.FN.basFunction
Imports vnMSX2.MSXInit.msxMSX_Init

Namespace MSX

    Module msxMSX

        'Declarations :
        '=============================
        Public Const vnMSX_Version = "2019.06.06"
        Public GiMENU As Integer
        '--------------------------------------
        'Machine settings :
        '--------------------------------------
        Public GiMSX2 As Integer
        Public GiDISK As Integer
        Public GiCHAR As Integer
        '--------------------------------------
        Public Gi_MSX2_Sets As Integer
        Public Gi_DISK_Sets As Integer
        Public Gi_CHAR_Sets As Integer
        '--------------------------------------
        'Configs :
        '--------------------------------------
        Public Gi_MSX_Int_Timer As Integer
        Public Gi_MSX_DisplayFrame As Integer
        Public Gi_MSX_InterruptDup As Integer
        Public Gi_MSX_Auto_Speed As Integer
        Public Gi_MSX_KeyChange As Integer
        Public Gi_MSX_JoyOn As Integer
        Public Gi_MSX_SpaceOn As Integer
        Public Gi_MSX_VDT_ST_FF As Integer
        '--------------------------------------
        'ROMs :
        '--------------------------------------
        Public Gs_CAS_FILE As String
        Public Gs_ROM_FILE As String
        Public Gi_ROM_TYPE As Integer

        Public Gs_DSK_A_FILE As String
        Public Gs_DSK_B_FILE As String
        Public Gi_DSK_A_ON As Integer
        Public Gi_DSK_B_ON As Integer
        '--------------------------------------
        'Execute       :
        '--------------------------------------
        Public Gi_MSX_Execute As Integer
        Public Gi_MSX_GotFocus As Integer

        Public Gi_Z80A_CLOCK As Integer
        Public Gi_Z80A_ClockSize As Integer
        Public Gi_MSX_Timer_60_INT As Integer
        Public Gi_MSX_Timer_16_VDP As Integer

        Public Gi_TEST As Integer

        Public TEST_0_oAddr As Integer : Public TEST_0_iVal As Integer
        Public TEST_1_oAddr As Integer : Public TEST_1_iVal As Integer
        Public TEST_2_oAddr As Integer : Public TEST_2_iVal As Integer
        Public TEST_3_oAddr As Integer : Public TEST_3_iVal As Integer

        '---------------------    
        'Declarations Function
        '-------------------------------
        Public Sub MSX_INIT()
            ' Subsystem setup runs first and the table, colour and frequency setup follows; ROM
            ' loading waits until every one of these calls has returned.
            Call MSX_INIT_Z80A()
            Call MSX_INIT_INT()
            Call MSX_INIT_MEM()
            Call MSX_INIT_IO()
            Call MSX_INIT_PPI()
            Call MSX_INIT_VDT()
            Call MSX_INIT_PSG()
            Call MSX_INIT_FDC()
            Call MSX_INIT_P_Table()
            Call MSX_INIT_B_Table()
            Call MSX_INIT_MD_Table()
            Call MSX_Color_Setting()
            Call MSX_Compute_Oct_Hz()

            ' Zero selects the MSX1 ROM set; any other value, not only 1, loads the MSX2 set.
            If GiMSX2 = 0 Then
                Call Get_MSX1_ROM()
            Else
                Call Get_MSX2_ROM()
            End If
            ' Unlike GiMSX2, only the exact value 1 enables the disk ROM; 0 or any other value
            ' skips it.
            If GiDISK = 1 Then
                Call Get_MSX_DISK_ROM()
            End If

        End Sub

        ''' <summary>
        ''' Returns the trimmed name when its last four characters, compared after gsUpper, read
        ''' ".ROM". A blank name or any other ending yields an empty string, which callers can test
        ''' for instead of handling an error.
        ''' </summary>
        Public Function gsGetRomFileName(ByVal fName As String) As String

            Dim nName As String = ""
            fName = gsTrim(fName)
            ' The empty Then branch leaves nName as "" for blank input.
            If fName = "" Then
            Else
                If gsUpper(gsRight(fName, 4)) = ".ROM" Then
                    nName = fName
                End If
            End If
            Return nName

        End Function

        ''' <summary>
        ''' Same test as gsGetRomFileName, accepting only names that end in ".DSK".
        ''' </summary>
        Public Function gsGetDskFileName(ByVal fName As String) As String

            Dim nName As String = ""
            fName = gsTrim(fName)
            If fName = "" Then
            Else
                If gsUpper(gsRight(fName, 4)) = ".DSK" Then
                    nName = fName
                End If
            End If
            Return nName

        End Function

        ''' <summary>
        ''' Same test as gsGetRomFileName, accepting only names that end in ".CAS".
        ''' </summary>
        Public Function gsGetCasFileName(ByVal fName As String) As String

            Dim nName As String = ""
            fName = gsTrim(fName)
            If fName = "" Then
            Else
                If gsUpper(gsRight(fName, 4)) = ".CAS" Then
                    nName = fName
                End If
            End If
            Return nName

        End Function

        ''' <summary>
        ''' Same test as gsGetRomFileName, accepting only names that end in ".MSX".
        ''' </summary>
        Public Function gsGetMsxFileName(ByVal fName As String) As String

            Dim nName As String = ""
            fName = gsTrim(fName)
            If fName = "" Then
            Else
                If gsUpper(gsRight(fName, 4)) = ".MSX" Then
                    nName = fName
                End If
            End If
            Return nName

        End Function

    End Module

End Namespace
