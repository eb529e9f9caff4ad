' Sends the PSG module's state to the first Windows MIDI output device through winmm. Tone
' channels A, B and C play on MIDI channels 1 to 3, and their noise plays on channels 4 to 6. Each
' of these channels is given a program once gt_MSX_Midi_Open succeeds. The tone routines compare
' the current note, envelope flag and velocity with the _Bak fields, and send a note off and a new
' note on only when something changed; the noise routines keep no such state. Every message passes
' through gt_MSX_Midi_Out, which sends nothing while the device is not open.
Imports vnMSX2.PSG

Namespace PSGOUT
Module msxPSG_OUT
    Private Declare Function midiOutOpen Lib "winmm.dll" _
    (ByRef lphMidiOut As Integer, _
     ByVal uDeviceID As Integer, _
     ByVal dwCallback As Integer, _
     ByVal dwInstance As Integer, _
     ByVal dwFlags As Integer) As Integer

    Private Declare Function midiOutClose Lib "winmm.dll" _
        (ByVal hMidiOut As Integer) As Integer

    Private Declare Function midiOutReset Lib "winmm.dll" _
     (ByVal hMidiOut As Integer) As Integer

    Private Declare Function midiOutShortMsg Lib "winmm.dll" _
    (ByVal hMidiOut As Integer, _
     ByVal dwMsg As Integer) As Integer

    ''' <summary>
    ''' Handle filled by midiOutOpen and used by every later call; meaningful only while
    ''' Gb_MidiOpened is True.
    ''' </summary>
    Public Gi_MDH As Integer
    Public Gb_MidiOpened As Boolean
    Public Const fiMaxVol As Integer = 127
    ''' <summary>
    ''' Program numbers: fiMidi for tone channels without envelope, fiNoise for the noise channels.
    ''' </summary>
    Public Const fiMidi As Integer = 71
    Public Const fiMidi2 As Integer = 0
    Public Const fiNoise As Integer = 127

    Public Sub gt_MSX_Midi_Open()
        ' Device 0 with no callback, where a return of 0 means success. The flag is set before the
        ' program changes because gt_MSX_Midi_Out drops messages while it is False.
        If midiOutOpen(Gi_MDH, 0, 0, 0, 0) = 0 Then
            Gb_MidiOpened = True
            gt_MSX_Midi_Out(&HC0, 1, fiMidi, 0)
            gt_MSX_Midi_Out(&HC0, 2, fiMidi, 0)
            gt_MSX_Midi_Out(&HC0, 3, fiMidi, 0)
            gt_MSX_Midi_Out(&HC0, 4, fiNoise, 0)
            gt_MSX_Midi_Out(&HC0, 5, fiNoise, 0)
            gt_MSX_Midi_Out(&HC0, 6, fiNoise, 0)

        End If
    End Sub
    Public Sub gt_MSX_Midi_Close()
        If Gb_MidiOpened = True Then
            ' Reset before close so any note still on is silenced; clearing the flag makes later
            ' output calls do nothing.
            midiOutReset(Gi_MDH)
            midiOutClose(Gi_MDH)
            Gb_MidiOpened = False
        End If
    End Sub

    ''' <summary>
    ''' Status is iCmd plus channel minus 1, data 1 goes in bits 8 to 15 and data 2 in bits 16 to
    ''' 23. Example: &amp;H90 on channel 2 with note 69 and velocity 85 gives &amp;H91 Or &amp;H4500
    ''' Or &amp;H550000 = &amp;H554591.
    ''' </summary>
    Public Sub gt_MSX_Midi_Out(ByVal iCmd As Integer, _
                               ByVal iChannel As Integer, _
                               ByVal iTone As Integer, _
                               ByVal iVolume As Integer)
        If Gb_MidiOpened Then
            midiOutShortMsg(Gi_MDH, iCmd + iChannel - 1 Or iTone * &H100 Or iVolume * &H10000)
        End If
    End Sub

    'MIDI START
    Public Sub MSX_PSG_TONE_OUT_A(ByVal iOn As Integer)
        ' iOn = 0 with a valid note means sound; anything else, or note -1, only stops the
        ' previous note. A new note goes out only if none is sounding or the note, envelope flag
        ' or velocity differs from the last one sent. An envelope flag change switches the program
        ' between fiMidi and 0. With the envelope set the note plays at fiMaxVol; otherwise it
        ' plays at the converted volume, and only when that is above 0. The backups are updated on
        ' this path even when nothing is sent.
        If iOn = 0 And Gi_MIDI_TON_A >= 0 Then
            If Gi_MSX_PSG_T_ON_A_Bak = 0 _
            Or Gi_MIDI_TON_A_Bak <> Gi_MIDI_TON_A _
            Or Gi_MIDI_VEV_A_Bak <> Gi_MSX_PSG_VEV_A _
            Or Gi_MIDI_VOL_A_Bak <> Gi_MIDI_VOL_A Then
                If Gi_MSX_PSG_T_ON_A_Bak = 1 Then
                    ' Stops the note that was started, not the current one, since the note number
                    ' may have changed.
                    gt_MSX_Midi_Out(&H80, 1, Gi_MIDI_TON_A_Bak, 0) 'Note Off
                    Gi_MSX_PSG_T_ON_A_Bak = 0
                End If
                If Gi_MIDI_VEV_A_Bak <> Gi_MSX_PSG_VEV_A Then
                    If Gi_MSX_PSG_VEV_A = 0 Then
                        gt_MSX_Midi_Out(&HC0, 1, fiMidi, 0)
                    Else
                        gt_MSX_Midi_Out(&HC0, 1, 0, 0)
                    End If
                End If
                If Gi_MSX_PSG_VEV_A = 0 And Gi_MIDI_VOL_A > 0 Then
                    gt_MSX_Midi_Out(&H90, 1, Gi_MIDI_TON_A, Gi_MIDI_VOL_A) 'Note On
                    Gi_MSX_PSG_T_ON_A_Bak = 1
                End If
                If Gi_MSX_PSG_VEV_A = 1 Then
                    gt_MSX_Midi_Out(&H90, 1, Gi_MIDI_TON_A, fiMaxVol) 'Note On
                    Gi_MSX_PSG_T_ON_A_Bak = 1
                End If
            End If
            Gi_MIDI_TON_A_Bak = Gi_MIDI_TON_A
            Gi_MIDI_VEV_A_Bak = Gi_MSX_PSG_VEV_A
            Gi_MIDI_VOL_A_Bak = Gi_MIDI_VOL_A
        Else
            If Gi_MSX_PSG_T_ON_A_Bak = 1 Then
                gt_MSX_Midi_Out(&H80, 1, Gi_MIDI_TON_A_Bak, 0) 'Note Off
                Gi_MSX_PSG_T_ON_A_Bak = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as channel A, using the channel B fields on MIDI channel 2.
    ''' </summary>
    Public Sub MSX_PSG_TONE_OUT_B(ByVal iOn As Integer)
        If iOn = 0 And Gi_MIDI_TON_B >= 0 Then
            If Gi_MSX_PSG_T_ON_B_Bak = 0 _
                Or Gi_MIDI_TON_B_Bak <> Gi_MIDI_TON_B _
                Or Gi_MIDI_VEV_B_Bak <> Gi_MSX_PSG_VEV_B _
                Or Gi_MIDI_VOL_B_Bak <> Gi_MIDI_VOL_B Then
                If Gi_MSX_PSG_T_ON_B_Bak = 1 Then
                    gt_MSX_Midi_Out(&H80, 2, Gi_MIDI_TON_B_Bak, 0) 'Note Off
                    Gi_MSX_PSG_T_ON_B_Bak = 0
                End If
                If Gi_MIDI_VEV_B_Bak <> Gi_MSX_PSG_VEV_B Then
                    If Gi_MSX_PSG_VEV_B = 0 Then
                        gt_MSX_Midi_Out(&HC0, 2, fiMidi, 0)
                    Else
                        gt_MSX_Midi_Out(&HC0, 2, 0, 0)
                    End If
                End If
                If Gi_MSX_PSG_VEV_B = 0 And Gi_MIDI_VOL_B > 0 Then
                    gt_MSX_Midi_Out(&H90, 2, Gi_MIDI_TON_B, Gi_MIDI_VOL_B) 'Note On
                    Gi_MSX_PSG_T_ON_B_Bak = 1
                End If
                If Gi_MSX_PSG_VEV_B = 1 Then
                    gt_MSX_Midi_Out(&H90, 2, Gi_MIDI_TON_B, fiMaxVol) 'Note On
                    Gi_MSX_PSG_T_ON_B_Bak = 1
                End If
            End If
            Gi_MIDI_TON_B_Bak = Gi_MIDI_TON_B
            Gi_MIDI_VEV_B_Bak = Gi_MSX_PSG_VEV_B
            Gi_MIDI_VOL_B_Bak = Gi_MIDI_VOL_B
        Else
            If Gi_MSX_PSG_T_ON_B_Bak = 1 Then
                gt_MSX_Midi_Out(&H80, 2, Gi_MIDI_TON_B_Bak, 0) 'Note Off
                Gi_MSX_PSG_T_ON_B_Bak = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as channel A, using the channel C fields on MIDI channel 3.
    ''' </summary>
    Public Sub MSX_PSG_TONE_OUT_C(ByVal iOn As Integer)
        If iOn = 0 And Gi_MIDI_TON_C >= 0 Then
            If Gi_MSX_PSG_T_ON_C_Bak = 0 _
                Or Gi_MIDI_TON_C_Bak <> Gi_MIDI_TON_C _
                Or Gi_MIDI_VEV_C_Bak <> Gi_MSX_PSG_VEV_C _
                Or Gi_MIDI_VOL_C_Bak <> Gi_MIDI_VOL_C Then
                If Gi_MSX_PSG_T_ON_C_Bak = 1 Then
                    gt_MSX_Midi_Out(&H80, 3, Gi_MIDI_TON_C_Bak, 0) 'Note Off
                    Gi_MSX_PSG_T_ON_C_Bak = 0
                End If
                If Gi_MIDI_VEV_C_Bak <> Gi_MSX_PSG_VEV_C Then
                    If Gi_MSX_PSG_VEV_C = 0 Then
                        gt_MSX_Midi_Out(&HC0, 3, fiMidi, 0)
                    Else
                        gt_MSX_Midi_Out(&HC0, 3, 0, 0)
                    End If
                End If
                If Gi_MSX_PSG_VEV_C = 0 And Gi_MIDI_VOL_C > 0 Then
                    gt_MSX_Midi_Out(&H90, 3, Gi_MIDI_TON_C, Gi_MIDI_VOL_C) 'Note On
                    Gi_MSX_PSG_T_ON_C_Bak = 1
                End If
                If Gi_MSX_PSG_VEV_C = 1 Then
                    gt_MSX_Midi_Out(&H90, 3, Gi_MIDI_TON_C, fiMaxVol) 'Note On
                    Gi_MSX_PSG_T_ON_C_Bak = 1
                End If
            End If
            Gi_MIDI_TON_C_Bak = Gi_MIDI_TON_C
            Gi_MIDI_VEV_C_Bak = Gi_MSX_PSG_VEV_C
            Gi_MIDI_VOL_C_Bak = Gi_MIDI_VOL_C
        Else
            If Gi_MSX_PSG_T_ON_C_Bak = 1 Then
                gt_MSX_Midi_Out(&H80, 3, Gi_MIDI_TON_C_Bak, 0) 'Note Off
                Gi_MSX_PSG_T_ON_C_Bak = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' With iOn = 0, each call sends a fresh note on for the noise note on MIDI channel 4, using
    ''' channel A's envelope flag and volume; no previous state is compared and no note off is sent.
    ''' </summary>
    Public Sub MSX_PSG_NOISE_OUT_A(ByVal iOn As Integer)
        If iOn = 0 And Gi_MIDI_TON_NS >= 0 Then
            If Gi_MSX_PSG_VEV_A = 0 And Gi_MIDI_VOL_A > 0 Then
                gt_MSX_Midi_Out(&H90, 4, Gi_MIDI_TON_NS, Gi_MIDI_VOL_A) 'Note On
            End If
            If Gi_MSX_PSG_VEV_A = 1 Then
                gt_MSX_Midi_Out(&H90, 4, Gi_MIDI_TON_NS, fiMaxVol) 'Note On
            End If
        End If
    End Sub

    ''' <summary>
    ''' As MSX_PSG_NOISE_OUT_A, with channel B's fields on MIDI channel 5.
    ''' </summary>
    Public Sub MSX_PSG_NOISE_OUT_B(ByVal iOn As Integer)
        If iOn = 0 And Gi_MIDI_TON_NS >= 0 Then
            If Gi_MSX_PSG_VEV_B = 0 And Gi_MIDI_VOL_B > 0 Then
                gt_MSX_Midi_Out(&H90, 5, Gi_MIDI_TON_NS, Gi_MIDI_VOL_B) 'Note On
            End If
            If Gi_MSX_PSG_VEV_B = 1 Then
                gt_MSX_Midi_Out(&H90, 5, Gi_MIDI_TON_NS, fiMaxVol) 'Note On
            End If
        End If
    End Sub

    ''' <summary>
    ''' As MSX_PSG_NOISE_OUT_A, with channel C's fields on MIDI channel 6.
    ''' </summary>
    Public Sub MSX_PSG_NOISE_OUT_C(ByVal iOn As Integer)
        If iOn = 0 And Gi_MIDI_TON_NS >= 0 Then
            If Gi_MSX_PSG_VEV_C = 0 And Gi_MIDI_VOL_C > 0 Then
                gt_MSX_Midi_Out(&H90, 6, Gi_MIDI_TON_NS, Gi_MIDI_VOL_C) 'Note On
            End If
            If Gi_MSX_PSG_VEV_C = 1 Then
                gt_MSX_Midi_Out(&H90, 6, Gi_MIDI_TON_NS, fiMaxVol) 'Note On
            End If
        End If
    End Sub
End Module
End Namespace
