' Declares shared constants for building and reading MIDI messages and Launchpad LED colours;
' nothing here runs. There are colour bytes (as an enum and as an index-ordered array), state and
' command codes, meta-event types for standard MIDI files, system and channel status bytes, and
' controller numbers. Some groups reuse the same numbers. For example, FILTER_CLOCK and MIDI_CLOCK
' are both &HF8, so a value alone doesn't show which group it came from.
Option Explicit On

Imports System
Imports System.IO.Ports


Module JS_LP_MIDI

    ''' <summary>
    ''' Each colour byte keeps the red level in the low two bits and the green level in bits 4–5,
    ''' and the amber and orange mixes set both. For example, amber_medium &amp;H22 is green 2 plus
    ''' red 2, and green_full &amp;H30 is green 3 with red 0.
    ''' </summary>
    Public Enum Launchpad_LED As Byte
        Off = &H0
        red_light = &H1
        red_medium = &H2
        red_full = &H3
        green_light = &H10
        green_medium = &H20
        green_full = &H30
        amber_light = &H11
        amber_medium = &H22
        amber_full = &H37
        orange_light = &H12
        orange_medium = &H23
        orange_full = &H1F
    End Enum

    ''' <summary>
    ''' Holds the same 13 values in the enum's declaration order, so an index picks a colour by
    ''' position. Index 0 is Off, index 4 is &amp;H10 (green_light) and index 12 is &amp;H1F
    ''' (orange_full); keep both lists in step when a colour changes.
    ''' </summary>
    Public A_Launchpad_LED() As Byte = New Byte() {&H0, &H1, &H2, &H3, &H10, &H20, &H30, &H11, &H22, &H37, &H12, &H23, &H1F}


    ''' <summary>
    ''' These state codes run 0–4, and the MIDIOUT_, MIDIIN_ and MIDIFILE_ groups below each restart
    ''' at 0, so a code only means something within its own group.
    ''' </summary>
    Public Const MIDISTATE_CLOSED As Short = 0
    Public Const MIDISTATE_OPEN As Short = 1
    Public Const MIDISTATE_STARTED As Short = 2
    Public Const MIDISTATE_STOPPED As Short = 3
    Public Const MIDISTATE_PAUSED As Short = 4

    Public Const MIDIOUT_NONE As Short = 0
    Public Const MIDIOUT_OPEN As Short = 1
    Public Const MIDIOUT_CLOSE As Short = 2
    Public Const MIDIOUT_RESET As Short = 3
    Public Const MIDIOUT_START As Short = 4
    Public Const MIDIOUT_STOP As Short = 5
    Public Const MIDIOUT_QUEUE As Short = 6
    Public Const MIDIOUT_SEND As Short = 7
    Public Const MIDIOUT_TIMER As Short = 8
    Public Const MIDIOUT_PAUSE As Short = 9

    Public Const MIDIIN_NONE As Short = 0
    Public Const MIDIIN_OPEN As Short = 1
    Public Const MIDIIN_CLOSE As Short = 2
    Public Const MIDIIN_RESET As Short = 3
    Public Const MIDIIN_START As Short = 4
    Public Const MIDIIN_STOP As Short = 5
    Public Const MIDIIN_REMOVE As Short = 6

    Public Const MIDIOUT_PORT As Short = 0
    Public Const MIDIOUT_SQUARESYNTH As Short = 1
    Public Const MIDIOUT_FMSYNTH As Short = 2
    Public Const MIDIOUT_MIDIMAPPER As Short = 3

    Public Const MIDIFILE_NONE As Short = 0
    Public Const MIDIFILE_OPEN As Short = 1
    Public Const MIDIFILE_CLOSE As Short = 2
    Public Const MIDIFILE_CREATE As Short = 3
    Public Const MIDIFILE_SAVE As Short = 4
    Public Const MIDIFILE_CLEAR As Short = 5
    Public Const MIDIFILE_INSERT_MESSAGE As Short = 6
    Public Const MIDIFILE_MODIFY_MESSAGE As Short = 7
    Public Const MIDIFILE_DELETE_MESSAGE As Short = 8
    Public Const MIDIFILE_INSERT_TRACK As Short = 9
    Public Const MIDIFILE_DELETE_TRACK As Short = 10
    Public Const MIDIFILE_SAVE_AS As Short = 11

    ''' <summary>
    ''' META is the &amp;HFF byte that opens a meta event in a standard MIDI file, and the constants
    ''' after it are the type byte that follows. For example, META_TEMPO 81 is &amp;H51 and META_EOT
    ''' 47 is &amp;H2F.
    ''' </summary>
    Public Const META As Short = 255
    Public Const META_SEQUENCE_NUMBER As Short = 0
    Public Const META_TEXT As Short = 1
    Public Const META_COPYRIGHT As Short = 2
    Public Const META_NAME As Short = 3
    Public Const META_INST_NAME As Short = 4
    Public Const META_LYRIC As Short = 5
    Public Const META_MARKER As Short = 6
    Public Const META_CUE_POINT As Short = 7
    Public Const META_CHAN_PREFIX As Short = 32
    Public Const META_EOT As Short = 47
    Public Const META_TEMPO As Short = 81
    Public Const META_SMPTE_OFFSET As Short = 84
    Public Const META_TIME_SIG As Short = 88
    Public Const META_KEY_SIG As Short = 89
    Public Const META_SEQ_SPECIFIC As Short = 127

    ''' <summary>
    ''' The S suffix makes each hex literal a Short; the group covers the system status bytes
    ''' &amp;HF1 to &amp;HFF except &amp;HF7.
    ''' </summary>
    Public Const FILTER_MTC As Short = &HF1S
    Public Const FILTER_SNGPTR As Short = &HF2S
    Public Const FILTER_SNGSEL As Short = &HF3S
    Public Const FILTER_F4 As Short = &HF4S
    Public Const FILTER_F5 As Short = &HF5S
    Public Const FILTER_TUNE As Short = &HF6S
    Public Const FILTER_CLOCK As Short = &HF8S
    Public Const FILTER_F9 As Short = &HF9S
    Public Const FILTER_START As Short = &HFAS
    Public Const FILTER_CONT As Short = &HFBS
    Public Const FILTER_STOP As Short = &HFCS
    Public Const FILTER_FD As Short = &HFDS
    Public Const FILTER_ACTIVE_SENSE As Short = &HFES
    Public Const FILTER_RESET As Short = &HFFS

    ''' <summary>
    ''' The first seven are channel status bytes with the message kind in the high nibble and 0 in
    ''' the low nibble, which holds the channel 0–15 to match TOTAL_MIDI_CHANNELS. For example,
    ''' NOTE_ON Or 2 gives &amp;H92 for the third channel.
    ''' </summary>
    Public Const NOTE_OFF As Short = &H80S
    Public Const NOTE_ON As Short = &H90S
    Public Const POLY_KEY_PRESS As Short = &HA0S
    Public Const CONTROLLER_CHANGE As Short = &HB0S
    Public Const PROGRAM_CHANGE As Short = &HC0S
    Public Const CHANNEL_PRESSURE As Short = &HD0S
    Public Const PITCH_BEND As Short = &HE0S
    Public Const SYSEX As Short = &HF0S
    Public Const MTC_QFRAME As Short = &HF1S
    Public Const EOX As Short = &HF7S

    Public Const MIDI_CLOCK As Short = &HF8S
    Public Const MIDI_START As Short = &HFAS
    Public Const MIDI_CONTINUE As Short = &HFBS
    Public Const MIDI_STOP As Short = &HFCS

    ''' <summary>
    ''' A controller number is the first data byte after a CONTROLLER_CHANGE status, and the value
    ''' byte follows; both lie in 0–127.
    ''' </summary>
    Public Const MOD_WHEEL As Short = 1
    Public Const BREATH_CONTROLLER As Short = 2
    Public Const FOOT_CONTROLLER As Short = 4
    Public Const PORTAMENTO_TIME As Short = 5
    Public Const MAIN_VOLUME As Short = 7
    Public Const BALANCE As Short = 8
    Public Const PAN As Short = 10
    Public Const EXPRESS_CONTROLLER As Short = 11
    Public Const DAMPER_PEDAL As Short = 64
    Public Const PORTAMENTO As Short = 65
    Public Const SOSTENUTO As Short = 66
    Public Const SOFT_PEDAL As Short = 67
    Public Const HOLD_2 As Short = 69
    Public Const EXTERNAL_FX_DEPTH As Short = 91
    Public Const TREMELO_DEPTH As Short = 92
    Public Const CHORUS_DEPTH As Short = 93
    Public Const DETUNE_DEPTH As Short = 94
    Public Const PHASER_DEPTH As Short = 95
    Public Const DATA_INCREMENT As Short = 96
    Public Const DATA_DECREMENT As Short = 97

    Public Const TOTAL_MIDI_CHANNELS As Short = 16

End Module
