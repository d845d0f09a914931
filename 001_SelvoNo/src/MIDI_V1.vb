' Holds shared definitions for a MIDI setup and one routine that opens the devices. These include
' the state and action codes for MIDI input and output controls, the codes for MIDI file
' operations, the standard MIDI status, meta and controller bytes, LED colour values, data buffers
' and queues. open_MIDI reads the globals MIDIInPort and MIDIOutPort, so they must be set before
' it is called. It reopens the input and output controls for those ports and returns 1 on success
' or 0 if either device stays closed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module MIDI_V1
	
	'----------------------------------------------------------------------------
    'MIDI_V1.bas
	'----------------------------------------------------------------------------
	
	'General constants
	'-----------------
    Public Const MIDISTATE_CLOSED As Short = 0
    ''' <summary>
    ''' These are CtlState values read back from a control; open_MIDI treats anything not equal to
    ''' MIDISTATE_CLOSED as still open.
    ''' </summary>
    Public Const MIDISTATE_OPEN As Short = 1
    Public Const MIDISTATE_STARTED As Short = 2
    Public Const MIDISTATE_STOPPED As Short = 3
    Public Const MIDISTATE_PAUSED As Short = 4
	
	'Output states
    Public Const MIDIOUT_NONE As Short = 0
    ''' <summary>
    ''' These values are written to a control's Action property. MIDIOUT_CLOSE and MIDIIN_CLOSE
    ''' share the value 2, so either one closes a device.
    ''' </summary>
    Public Const MIDIOUT_OPEN As Short = 1
    Public Const MIDIOUT_CLOSE As Short = 2
    Public Const MIDIOUT_RESET As Short = 3
    Public Const MIDIOUT_START As Short = 4
    Public Const MIDIOUT_STOP As Short = 5
    Public Const MIDIOUT_QUEUE As Short = &H6s
    Public Const MIDIOUT_SEND As Short = &H7s
    Public Const MIDIOUT_TIMER As Short = &H8s
    Public Const MIDIOUT_PAUSE As Short = &H9s
	
	'Input states
    Public Const MIDIIN_NONE As Short = 0
    Public Const MIDIIN_OPEN As Short = 1
    Public Const MIDIIN_CLOSE As Short = 2
    Public Const MIDIIN_RESET As Short = 3
    Public Const MIDIIN_START As Short = 4
    Public Const MIDIIN_STOP As Short = 5
    Public Const MIDIIN_REMOVE As Short = 6
	
	'Some further constants
    Public Const MIDIOUT_PORT As Short = 0
    Public Const MIDIOUT_SQUARESYNTH As Short = 1
    Public Const MIDIOUT_FMSYNTH As Short = 2
    Public Const MIDIOUT_MIDIMAPPER As Short = 3
	
	'MIDI file states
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
	
	
	'MIDI constants
	'--------------
	
	'MIDI file constants
    Public Const META As Short = &HFFs
    ''' <summary>
    ''' Meta event types are the byte that follows the META status &amp;HFF in a standard MIDI file;
    ''' for example, &amp;HFF &amp;H51 is a tempo event.
    ''' </summary>
    Public Const META_SEQUENCE_NUMBER As Short = &H0s
    Public Const META_TEXT As Short = &H1s
    Public Const META_COPYRIGHT As Short = &H2s
    Public Const META_NAME As Short = &H3s
    Public Const META_INST_NAME As Short = &H4s
    Public Const META_LYRIC As Short = &H5s
    Public Const META_MARKER As Short = &H6s
    Public Const META_CUE_POINT As Short = &H7s
    Public Const META_CHAN_PREFIX As Short = &H20s
    Public Const META_EOT As Short = &H2Fs
    Public Const META_TEMPO As Short = &H51s
    Public Const META_SMPTE_OFFSET As Short = &H54s
    Public Const META_TIME_SIG As Short = &H58s
    Public Const META_KEY_SIG As Short = &H59s
    Public Const META_SEQ_SPECIFIC As Short = &H7Fs
	
	'MIDI filter constants
	'---------------------
    Public Const FILTER_MTC As Short = &HF1s
    Public Const FILTER_SNGPTR As Short = &HF2s
    Public Const FILTER_SNGSEL As Short = &HF3s
    Public Const FILTER_F4 As Short = &HF4s
    Public Const FILTER_F5 As Short = &HF5s
    Public Const FILTER_TUNE As Short = &HF6s
    Public Const FILTER_CLOCK As Short = &HF8s
    Public Const FILTER_F9 As Short = &HF9s
    Public Const FILTER_START As Short = &HFAs
    Public Const FILTER_CONT As Short = &HFBs
    Public Const FILTER_STOP As Short = &HFCs
    Public Const FILTER_FD As Short = &HFDs
    Public Const FILTER_ACTIVE_SENSE As Short = &HFEs
    Public Const FILTER_RESET As Short = &HFFs
	
	'MIDI data constants
	'-------------------
    Public Const NOTE_OFF As Short = &H80s
    Public Const NOTE_ON As Short = &H90s
    Public Const POLY_KEY_PRESS As Short = &HA0s
    Public Const CONTROLLER_CHANGE As Short = &HB0s
    Public Const PROGRAM_CHANGE As Short = &HC0s
    Public Const CHANNEL_PRESSURE As Short = &HD0s
    Public Const PITCH_BEND As Short = &HE0s
    Public Const SYSEX As Short = &HF0s
    Public Const MTC_QFRAME As Short = &HF1s
    Public Const EOX As Short = &HF7s
    Public Const MIDI_CLOCK As Short = &HF8s
    Public Const MIDI_START As Short = &HFAs
    Public Const MIDI_CONTINUE As Short = &HFBs
    Public Const MIDI_STOP As Short = &HFCs
	
	'MIDI controllers
    Public Const MOD_WHEEL As Short = &H1s
    Public Const BREATH_CONTROLLER As Short = &H2s
    Public Const FOOT_CONTROLLER As Short = &H4s
    Public Const PORTAMENTO_TIME As Short = &H5s
    Public Const MAIN_VOLUME As Short = &H7s
    Public Const BALANCE As Short = &H8s
    Public Const PAN As Short = &HAs
    Public Const EXPRESS_CONTROLLER As Short = &HBs
    Public Const DAMPER_PEDAL As Short = &H40s
    Public Const PORTAMENTO As Short = &H41s
    Public Const SOSTENUTO As Short = &H42s
    Public Const SOFT_PEDAL As Short = &H43s
    Public Const HOLD_2 As Short = &H45s
    Public Const EXTERNAL_FX_DEPTH As Short = &H5Bs
    Public Const TREMELO_DEPTH As Short = &H5Cs
    Public Const CHORUS_DEPTH As Short = &H5Ds
    Public Const DETUNE_DEPTH As Short = &H5Es
    Public Const PHASER_DEPTH As Short = &H5Fs
    Public Const DATA_INCREMENT As Short = &H60s
    Public Const DATA_DECREMENT As Short = &H61s
	
	'Misc constants
    Public Const TOTAL_MIDI_CHANNELS As Short = &H10s
	
	'----------------------------------------------------------------------------
	'Globals
	'----------------------------------------------------------------------------
	
	
	Public form_midi1 As MIDI1
	''' <summary>
	''' The colour values appear to place a red level of 0 to 3 in the low two bits and a green
	''' level in bits 4 and 5. For example, amber_light 17 = 16 + 1 combines green level 1 with red
	''' level 1.
	''' </summary>
	Public Enum Launchpad_LED As Byte
		Off = 0
		red_light = 1
		red_medium = 2
		red_full = 3
		green_light = 16
		green_medium = 32
		green_full = 48
		amber_light = 17
		amber_medium = 34
		amber_full = 55
		orange_light = 18
		orange_medium = 35
		orange_full = 31
	End Enum
	''' <summary>
	''' The array lists the enum values in declaration order, so index i gives the i-th member;
	''' index 6 gives 48, which is green_full.
	''' </summary>
	Public A_Launchpad_LED() As Byte = {0, 1, 2, 3, 16, 32, 48, 17, 34, 55, 18, 35, 31}
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 514 bytes, indexed 0 to 513.
    ''' </summary>
    Public dmxdata(513) As Byte
	
	
	'MIDI globals
	'------------
	
	
	'MIDI input & Output data & change arrays
	Public MIDI_DATA_IN(255, 255) As Byte
	''' <summary>
	''' Each Boolean array has the same 256 by 256 shape as its data array, so one index pair
	''' addresses both.
	''' </summary>
	Public MIDI_CHANGES_IN(255, 255) As Boolean
    Public MIDI_DATA_OUT(255, 255) As Byte
    Public MIDI_CHANGES_OUT(255, 255) As Boolean
	
	'Use this variable to send all data when you select
	'this MIDI 1 output after changing output devices
	Public MIDI_output_sendall As Boolean
	
	'Global names for devices
	Public MIDIInName As String
	Public MIDIOutName As String
	''' <summary>
	''' A port of 0 tells open_MIDI to skip that direction. Otherwise input uses DeviceID =
	''' MIDIInPort - 1 and output uses DeviceID = MIDIOutPort - 2.
	''' </summary>
	Public MIDIInPort As Short
	Public MIDIOutPort As Short
	
	
	
	'MIDI Mapping System
	'-------------------------------------------------------------------------
	
	'System for correlating data values with MIDI control codes
	
	'Globals
	Public MIDI_MAP As New Hashtable
	
	'MIDI messages are put in this queue after translating them
	'into one or more track_channel, value, force messages to
	'be passed to the track class (the controller code is
	'obtained with that).
	Public MIDI_OUT As New Queue
    ''' <summary>
    ''' These are untyped Queues, so items come out as Object and must be cast by the reader.
    ''' </summary>
    Public MIDI_IN As New Queue
	
	
	
	''' <summary>
	''' Returns Byte 1 when every requested device is open, or 0 as soon as one fails to open.
	''' </summary>
	Function open_MIDI(ByVal MIDIInput1 As AxMidiioLib.AxMIDIInput, ByVal MIDIOutput1 As AxMidiioLib.AxMIDIOutput) As Byte
		'Opens MIDI input device, with input-related
		'filters, and MIDI output device, for MIDI file play.
		
        If MIDIInput1.CtlState <> MIDISTATE_CLOSED Then
            ' Stopping before closing handles an input that is still started.
            MIDIInput1.Action = MIDIIN_STOP
            MIDIInput1.Action = MIDIIN_CLOSE
        End If
		
        ' The Short is tested as a Boolean, so any nonzero port opens input.
        If MIDIInPort Then
            If MIDIInput1.CtlState >= MIDISTATE_OPEN Then MIDIInput1.Action = MIDIIN_CLOSE
            ' For example, MIDIInPort 1 selects DeviceID 0.
            MIDIInput1.DeviceID = MIDIInPort - 1
            MIDIInput1.Action = MIDIIN_OPEN
            MIDIInput1.Action = MIDIIN_START
            ' The active sense filter is set only after the device has been opened and started.
            MIDIInput1.Filter(FILTER_ACTIVE_SENSE) = True
            ' A control still reporting closed after MIDIIN_OPEN means the open failed; the
            ' function then returns 0 and never touches the output device.
            If MIDIInput1.CtlState = MIDISTATE_CLOSED Then
                open_MIDI = 0
                Exit Function
            End If
        End If
		
		
        ' This uses the input close code, whose value 2 equals MIDIOUT_CLOSE.
        If MIDIOutput1.CtlState <> MIDISTATE_CLOSED Then MIDIOutput1.Action = MIDIIN_CLOSE
		
        If MIDIOutPort Then
            ' The output is also closed when its DeviceID is -1, before the new ID is assigned.
            If MIDIOutput1.CtlState >= MIDISTATE_OPEN Or MIDIOutput1.DeviceID = -1 Then MIDIOutput1.Action = MIDIIN_CLOSE
            ' For example, MIDIOutPort 2 gives DeviceID 0, and MIDIOutPort 1 gives DeviceID -1.
            MIDIOutput1.DeviceID = MIDIOutPort - 2
            MIDIOutput1.Action = MIDIOUT_OPEN
            If MIDIOutput1.CtlState = MIDISTATE_CLOSED Then
                open_MIDI = 0
                Exit Function
            End If
        End If
		
        ' Message events are enabled only when the input control is in a nonzero state. When
        ' MIDIInPort is 0, the input was closed above, so its events are left unchanged.
        If MIDIInput1.CtlState Then MIDIInput1.MessageEventEnable = True
        ' The function also returns 1 when both ports are 0 and nothing was opened.
        open_MIDI = 1
	End Function
End Module
