' Holds one decoded status packet from a RadHound instrument's hex text stream and converts it
' between three forms: the raw stream string, a flat CSV row, and read-only properties for a
' PropertyGrid. strParse resets the object, reads a version nibble and checks a CRC16 over the
' fixed-length payload. It then walks the text with the strGrab helpers, which all advance one
' shared offset. csvRecord writes and csvParseRecord reads the same 48 columns, placed by the
' FIELDINDEX constants, while buildNamesAndDescriptions fills the header arrays. The constructor
' must build those arrays before any header call, and CopyFrom refreshes an existing instance in
' place.
Imports System.ComponentModel


''' <summary>
''' All decoded data lives in public fields so that parsing, CSV loading and copying can write them
''' directly; the properties below only format those fields for display.
''' </summary>
Public Class classRadHoundStreamData

    ' field indices for csv loading / saving
    '    !!! DO NOT CHANGE THE ORDER OF ANY OF THESE FIELDS !!!
    '    *EXCEPTION: yes, i changed the order of the hv_tolerance and hv_expected values
    '    *EXCEPTION: yes, i changed the order of version_minor and version_stream
    ' ^^^^               ^^^^
    '    you will destroy compatibility with existing .csv save files
    '       ANY CHANGES HERE MUST BE MODIFIED IN buildNamesAndDescriptions and csvRecord BELOW

    Private Const FIELDINDEX_DATESTAMP As Integer = 0
    ''' <summary>
    ''' Each constant is a zero-based column within one CSV record, counted from the offset given to
    ''' csvParseRecord. csvRecord emits values in exactly this ascending order, so both routines
    ''' must change together.
    ''' </summary>
    Private Const FIELDINDEX_CRC16 As Integer = 1
    Private Const FIELDINDEX_LENGTH As Integer = 2
    Private Const FIELDINDEX_PARSERESULT As Integer = 3
    Private Const FIELDINDEX_VMAJOR As Integer = 4
    Private Const FIELDINDEX_VBUILD As Integer = 5
    Private Const FIELDINDEX_VSTREAM As Integer = 6
    Private Const FIELDINDEX_UID As Integer = 7
    Private Const FIELDINDEX_CFGCRC As Integer = 8
    Private Const FIELDINDEX_OPMODE As Integer = 9
    Private Const FIELDINDEX_DPAGE As Integer = 10
    Private Const FIELDINDEX_DMODE As Integer = 11
    Private Const FIELDINDEX_COUNTER As Integer = 12
    Private Const FIELDINDEX_FLAGS_GENERAL As Integer = 13
    Private Const FIELDINDEX_FLAGS_FAULT As Integer = 14
    Private Const FIELDINDEX_FLAGS_OVERRANGE As Integer = 15
    Private Const FIELDINDEX_FLAGS_SOUND As Integer = 16
    Private Const FIELDINDEX_FLAGS_ALARM As Integer = 17

    ''' <summary>
    ''' The five ring buffer blocks are contiguous, five columns each, in the order gross, alpha,
    ''' window, battery, HV. csvParseRecord reaches them by stride arithmetic rather than by these
    ''' names, so a column inserted inside this run shifts every later buffer.
    ''' </summary>
    Private Const FIELDINDEX_GC_NEW As Integer = 18
    Private Const FIELDINDEX_GC_MEAN As Integer = 19
    Private Const FIELDINDEX_GC_RINGN As Integer = 20
    Private Const FIELDINDEX_GC_RINGM As Integer = 21
    Private Const FIELDINDEX_GC_UNITS As Integer = 22
    Private Const FIELDINDEX_AC_NEW As Integer = 23
    Private Const FIELDINDEX_AC_MEAN As Integer = 24
    Private Const FIELDINDEX_AC_RINGN As Integer = 25
    Private Const FIELDINDEX_AC_RINGM As Integer = 26
    Private Const FIELDINDEX_AC_UNITS As Integer = 27
    Private Const FIELDINDEX_WC_NEW As Integer = 28
    Private Const FIELDINDEX_WC_MEAN As Integer = 29
    Private Const FIELDINDEX_WC_RINGN As Integer = 30
    Private Const FIELDINDEX_WC_RINGM As Integer = 31
    Private Const FIELDINDEX_WC_UNITS As Integer = 32
    Private Const FIELDINDEX_BAT_NEW As Integer = 33
    Private Const FIELDINDEX_BAT_MEAN As Integer = 34
    Private Const FIELDINDEX_BAT_RINGN As Integer = 35
    Private Const FIELDINDEX_BAT_RINGM As Integer = 36
    Private Const FIELDINDEX_BAT_UNITS As Integer = 37
    Private Const FIELDINDEX_HVT_NEW As Integer = 38
    Private Const FIELDINDEX_HVT_MEAN As Integer = 39
    Private Const FIELDINDEX_HVT_RINGN As Integer = 40
    Private Const FIELDINDEX_HVT_RINGM As Integer = 41
    Private Const FIELDINDEX_HVT_UNITS As Integer = 42
    ''' <summary>
    ''' The HV register words and the battery profile follow the last ring buffer block and are read
    ''' back by their own named indices.
    ''' </summary>
    Private Const FIELDINDEX_HVT_LIMITER As Integer = 43
    Private Const FIELDINDEX_HVT_DESIRED As Integer = 44
    Private Const FIELDINDEX_HVT_EXPECTED As Integer = 45
    Private Const FIELDINDEX_HVT_TOLERANCE As Integer = 46
    Private Const FIELDINDEX_BAT_PROFILE As Integer = 47

    ''' <summary>
    ''' Number of columns in one record, 0 through 47; it is passed as the column count to the
    ''' header builders.
    ''' </summary>
    Private Const FIELDINDEX_COUNT As Integer = 48

    ''' <summary>
    ''' These strings become CSV column headers through field_names; the ring buffer columns get
    ''' literal per-buffer names in buildNamesAndDescriptions instead.
    ''' </summary>
    Private Const FIELDNAME_DATESTAMP As String = "DateStamp"
    Private Const FIELDNAME_CRC16 As String = "CRC16"
    Private Const FIELDNAME_LENGTH As String = "Length"
    Private Const FIELDNAME_PARSERESULT As String = "ParseResult"
    Private Const FIELDNAME_VMAJOR As String = "VerMajor"
    Private Const FIELDNAME_VBUILD As String = "VerBuild"
    Private Const FIELDNAME_VSTREAM As String = "VerStream"
    Private Const FIELDNAME_UID As String = "UID"
    Private Const FIELDNAME_CFGCRC As String = "CFGCRC"
    Private Const FIELDNAME_OPMODE As String = "OpMode"
    Private Const FIELDNAME_DPAGE As String = "DisplayPage"
    Private Const FIELDNAME_DMODE As String = "DisplayMode"
    Private Const FIELDNAME_COUNTER As String = "Counter"
    Private Const FIELDNAME_FLAGS_GENERAL As String = "FlagsGeneral"
    Private Const FIELDNAME_FLAGS_FAULT As String = "FlagsFault"
    Private Const FIELDNAME_FLAGS_OVERRANGE As String = "FlagsOverrange"
    Private Const FIELDNAME_FLAGS_SOUND As String = "FlagsSound"
    Private Const FIELDNAME_FLAGS_ALARM As String = "FlagsAlarm"

    Private Const FIELDNAME_RING_NEW As String = "New"
    Private Const FIELDNAME_RING_MEAN As String = "Mean"
    Private Const FIELDNAME_RING_N As String = "RingN"
    Private Const FIELDNAME_RING_M As String = "RingMax"
    Private Const FIELDNAME_RING_UNITS As String = "Units"

    Private Const FIELDNAME_HV_LIMITER As String = "HV_Limiter"
    Private Const FIELDNAME_HV_DESIRED As String = "HV_Desired"
    Private Const FIELDNAME_HV_EXPECTED As String = "HV_Expected"
    Private Const FIELDNAME_HV_TOLERANCE As String = "HV_Tolerance"

    Private Const FIELDNAME_BAT_PROFILE As String = "BAT_Profile"


    'packet root members
    Public packet_datestamp As DateTime
    ''' <summary>
    ''' CRC16 read from the four hex characters after the payload. strParse compares it with the CRC
    ''' it computes over the payload and rejects a computed value of 0.
    ''' </summary>
    Public packet_crc16 As UInt16
    ''' <summary>
    ''' strParse sets this to the payload length in hex characters (155 for stream version 1), not
    ''' decoded bytes; it is 0 after Reset.
    ''' </summary>
    Public packet_length As Byte
    ''' <summary>
    ''' strParse stores the payload plus the seven characters after it, the checksum among them;
    ''' Reset sets the literal "empty".
    ''' </summary>
    Public packet_raw As String
    ''' <summary>
    ''' Set on every strParse exit path; a loaded CSV record restores the stored value, which
    ''' versionString then relies on.
    ''' </summary>
    Public packet_parseresult As enumPacketParseResult ' result of strParse


    ' home grown, hand made, hand turned stream data fields
    Public version_major As Byte
    ''' <summary>
    ''' Shown zero-padded to three digits by versionString and divided by 1000 in versionDouble.
    ''' </summary>
    Public version_build As Byte
    ''' <summary>
    ''' Layout version from the first hex nibble of the packet. After an unknown-version failure it
    ''' keeps the unrecognised value, because that path leaves without a second Reset.
    ''' </summary>
    Public version_stream As Byte
    ''' <summary>
    ''' Four hex characters in the stream, so 0 to 65535.
    ''' </summary>
    Public rh_uid As UInt16
    Public rh_cfg_crc16 As UInt16
    ''' <summary>
    ''' The three mode fields are each read from a single hex nibble, so the stream can only carry 0
    ''' to 15. Values with no enum member are still stored and display as plain numbers.
    ''' </summary>
    Public rh_opmode As enumRHOpMode
    Public rh_dpage As enumRHDisplayPage
    Public rh_dmode As enumRHDisplayMode
    ''' <summary>
    ''' Two hex characters in the stream, so 0 to 255.
    ''' </summary>
    Public rh_counter As Byte

    ' internal status flags
    Public rh_flags_general As Byte
    ''' <summary>
    ''' Each flag register is one byte, tested bitwise by isStatusBitSet and shown in binary by the
    ''' Flags properties.
    ''' </summary>
    Public rh_flags_fault As Byte
    Public rh_flags_overrange As Byte
    Public rh_flags_sound As Byte
    Public rh_flags_alarm As Byte

    ' ring buffers
    Public Const RINGBUFFER_GROSS As Integer = 0
    ''' <summary>
    ''' These indices must keep the CSV block order gross, alpha, window, battery, HV, because
    ''' csvParseRecord maps buffer i to the columns starting at 18 + 5 * i.
    ''' </summary>
    Public Const RINGBUFFER_ALPHA As Integer = 1
    Public Const RINGBUFFER_WINDOW As Integer = 2
    Public Const RINGBUFFER_BAT As Integer = 3
    Public Const RINGBUFFER_HVT As Integer = 4
    ''' <summary>
    ''' Every loop runs 0 to RINGBUFFER_COUNT - 1, so five buffers are parsed, written, copied and
    ''' reset.
    ''' </summary>
    Public Const RINGBUFFER_COUNT As Integer = 5

    ' hv reg
    Public rh_hv_limiter As UInt16
    ''' <summary>
    ''' Each HV word is four hex characters in the stream and one CSV column.
    ''' </summary>
    Public rh_hv_desired As UInt16
    Public rh_hv_expected As UInt16
    Public rh_hv_tolerance As UInt16

    ' battery profile; byte
    Public rh_bat_profile As enumRHBatteryProfile

    ' ringbuffer structs for everything
    Public rh_buffers(RINGBUFFER_COUNT) As structRHRingBuffer
    ''' <summary>
    ''' One measured channel: latest value, running mean, current fill count, capacity and units
    ''' code. Because this is a Structure held in an array, code must assign through
    ''' rh_buffers(n).field. Copying an element to a local and changing the local leaves the array
    ''' untouched.
    ''' </summary>
    Public Structure structRHRingBuffer
        Dim value_new As Single
        Dim value_mean As Single
        Dim ring_n As Byte
        Dim ring_max As Byte
        Dim value_units As enumRHUnits
    End Structure

    ' publicly named values for SplitString
    '  used with strSplitString to extract tick count
    Public Enum enumRadHoundValue
        Gross = 1
        Alpha = 2
        BetaGamma = 3
        Battery = 4
        HV = 5
    End Enum

    ' radhound register values
    '  used with IsStatusBitSet to return true if a bit is set
    '  in a given register for checking error codes
    Public Enum enumRadHoundRegister
        ''' <summary>
        ''' Selector values for isStatusBitSet. They start at 1, so a default 0 matches no register
        ''' and the test returns False.
        ''' </summary>
        Flags_General = 1
        Flags_Fault = 2
        Flags_Overrange = 3
        Flags_Sound = 4
        Flags_Alarm = 5
    End Enum

    ' enumPacketParseResult
    '  the result of comparing the calculated CRC16 between
    '  the calculated checksum and the packet checksum value
    Public Enum enumPacketParseResult
        ' match!! yay!
        Success

        ' no data has been received
        Empty

        ' mismatch between calculated CRC and parsed CRC
        Error_BadChecksum

        ' unknown packet version number
        Error_UnknownPacketVersion

        ' general exception while parsing packet
        Error_ParseException
    End Enum


    ' ENUMS TO tRANSLATE RADHOUND TO HUMANS
    Public Enum enumRHUnits As Byte
        ''' <summary>
        ''' Backed by Byte, so a parsed or loaded byte converts straight to it. ToString gives the
        ''' member name for display, such as Sv_h, or the bare number for unlisted codes. CPS is the
        ''' Reset default.
        ''' </summary>
        CPS = 0
        CPM = 1
        Sv_h = 2
        mV = 10
        V = 11
    End Enum
    ''' <summary>
    ''' Reset chooses Ratemeter, the zero member.
    ''' </summary>
    Public Enum enumRHOpMode As Byte
        Ratemeter = 0
        AlphaBeta = 1
        DoseRate = 2
    End Enum
    ''' <summary>
    ''' Reset chooses SplashScreen, the zero member.
    ''' </summary>
    Public Enum enumRHDisplayPage As Byte
        SplashScreen = 0
        Menu = 1
        Activity = 2
        HVSetup = 3
        SystemMessage = 4
        StatusScreen = 5
        PasscodeEntry = 6
    End Enum
    ''' <summary>
    ''' Reset chooses GrossCounts, the zero member.
    ''' </summary>
    Public Enum enumRHDisplayMode As Byte
        GrossCounts = 0
        Integrator = 1
        Histogram = 2
        AlphaCounts = 3
        WindowCounts = 4
        AlphaAndBeta = 5
        HighVoltageReadback = 6
        BatteryReadback = 7
    End Enum
    ''' <summary>
    ''' Read from two hex characters in the stream; Li_Ion is the Reset default.
    ''' </summary>
    Public Enum enumRHBatteryProfile As Byte
        Li_Ion = 0
        Alkaline = 1
    End Enum


    ' CATEGORIES FOR PROPERTY GRID
    Const PROPERTYGROUP_PACKET As String = "01 Packet"
    ''' <summary>
    ''' The numeric prefixes make the grid's alphabetical category sort follow this order.
    ''' </summary>
    Const PROPERTYGROUP_RADHOUND As String = "02 Radhound"
    Const PROPERTYGROUP_REGISTERS As String = "03 Flags"
    Const PROPERTYGROUP_GROSS As String = "04 Gross Counts"
    Const PROPERTYGROUP_ALPHA As String = "05 Alpha Counts"
    Const PROPERTYGROUP_WINDOW As String = "06 Window Counts"
    Const PROPERTYGROUP_BATTERY As String = "07 Battery"
    Const PROPERTYGROUP_HV As String = "08 High Voltage"


    ' STUFF THAT CAN BE READILY DISPLAYED IN PROPERTY GRID
    '  (completly ripped from my old classRadarStreamData)  
    <Description("datestamp for this packet"), Category(PROPERTYGROUP_PACKET)>
    Public ReadOnly Property DateStamp() As String
        Get
            ' Uses the current culture's default date format, unlike the fixed pattern in
            ' csvRecord.
            DateStamp = packet_datestamp.ToString
        End Get
    End Property
    <Description("checksum for this packet"), Category(PROPERTYGROUP_PACKET)>
    Public ReadOnly Property ChecksumPacket() As String
        Get
            ' "x4" gives four lowercase hex digits with zero padding; for example 2748 becomes
            ' 0x0abc.
            ChecksumPacket = "0x" & packet_crc16.ToString("x4")
        End Get
    End Property
    <Description("packet length in bytes"), Category(PROPERTYGROUP_PACKET)>
    Public ReadOnly Property PacketLength() As Byte
        Get
            ' Reports the payload character count that strParse set, 155 for version 1.
            PacketLength = packet_length
        End Get
    End Property
    <Description("Raw Data"), Category(PROPERTYGROUP_PACKET)>
    Public ReadOnly Property RawData() As String
        Get
            RawData = packet_raw
        End Get
    End Property

    <Description("result of last parse operation"), Category(PROPERTYGROUP_PACKET)>
    Public ReadOnly Property ParseResult() As enumPacketParseResult
        Get
            ParseResult = packet_parseresult
        End Get
    End Property
    <Description("firmware version"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property FirmwareVersion() As String
        Get
            ' Delegates to versionString, so the grid shows "<Unknown>" until a parse succeeds.
            FirmwareVersion = versionString()
        End Get
    End Property
    <Description("unique ID for this NEMO"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property UID() As UInt16
        Get
            UID = rh_uid
        End Get
    End Property
    <Description("radhound op mode"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property OpMode() As enumRHOpMode
        Get
            OpMode = rh_opmode
        End Get
    End Property
    <Description("radhound display page"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property DisplayPage() As enumRHDisplayPage
        Get
            DisplayPage = rh_dpage
        End Get
    End Property
    <Description("radhound display mode"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property DisplayMode() As enumRHDisplayMode
        Get
            DisplayMode = rh_dmode
        End Get
    End Property
    <Description("streamt counter"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property EventCounter() As Integer
        Get
            ' The byte counter is widened to Integer for display, with a range of 0 to 255.
            EventCounter = rh_counter
        End Get
    End Property
    <Description("current checksum of configuration block for this NEMO"), Category(PROPERTYGROUP_RADHOUND)>
    Public ReadOnly Property ChecksumConfig() As String
        Get
            ' Same four-digit lowercase hex form as ChecksumPacket.
            ChecksumConfig = "0x" & rh_cfg_crc16.ToString("x4")
        End Get
    End Property
    <Description("general flags"), Category(PROPERTYGROUP_REGISTERS)>
    Public ReadOnly Property FlagsGeneral() As String
        Get
            FlagsGeneral = StringBoxBinaryByte(rh_flags_general, enumStringBoxBinaryFormat.WithDecimal)
        End Get
    End Property
    <Description("general flags"), Category(PROPERTYGROUP_REGISTERS)>
    Public ReadOnly Property FlagsFault() As String
        Get
            FlagsFault = StringBoxBinaryByte(rh_flags_fault, enumStringBoxBinaryFormat.WithDecimal)
        End Get
    End Property
    <Description("general flags"), Category(PROPERTYGROUP_REGISTERS)>
    Public ReadOnly Property FlagsOverrange() As String
        Get
            FlagsOverrange = StringBoxBinaryByte(rh_flags_overrange, enumStringBoxBinaryFormat.WithDecimal)
        End Get
    End Property
    <Description("general flags"), Category(PROPERTYGROUP_REGISTERS)>
    Public ReadOnly Property FlagsSound() As String
        Get
            FlagsSound = StringBoxBinaryByte(rh_flags_sound, enumStringBoxBinaryFormat.WithDecimal)
        End Get
    End Property
    <Description("general flags"), Category(PROPERTYGROUP_REGISTERS)>
    Public ReadOnly Property FlagsAlarm() As String
        Get
            FlagsAlarm = StringBoxBinaryByte(rh_flags_alarm, enumStringBoxBinaryFormat.WithDecimal)
        End Get
    End Property
    <Description("new (gross)"), Category(PROPERTYGROUP_GROSS)>
    Public ReadOnly Property GrossNewValue() As String
        Get
            ' Joins the Single with its unit name; for example 12.5 in CPM gives "12.5 CPM". The
            ' number uses default Single formatting in the current culture.
            GrossNewValue = rh_buffers(RINGBUFFER_GROSS).value_new & " " & rh_buffers(RINGBUFFER_GROSS).value_units.ToString
        End Get
    End Property
    <Description("mean (gross)"), Category(PROPERTYGROUP_GROSS)>
    Public ReadOnly Property GrossMeanValue() As String
        Get
            GrossMeanValue = rh_buffers(RINGBUFFER_GROSS).value_mean & " " & rh_buffers(RINGBUFFER_GROSS).value_units.ToString
        End Get
    End Property
    <Description("ringbuffer (gross)"), Category(PROPERTYGROUP_GROSS)>
    Public ReadOnly Property GrossRingBuffer() As String
        Get
            ' Fill count over capacity; for example ring_n 4 and ring_max 10 give "4 of 10".
            GrossRingBuffer = rh_buffers(RINGBUFFER_GROSS).ring_n & " of " & rh_buffers(RINGBUFFER_GROSS).ring_max
        End Get
    End Property


    <Description("new (alpha)"), Category(PROPERTYGROUP_ALPHA)>
    Public ReadOnly Property AlphaNewValue() As String
        Get
            AlphaNewValue = rh_buffers(RINGBUFFER_ALPHA).value_new & " " & rh_buffers(RINGBUFFER_ALPHA).value_units.ToString
        End Get
    End Property
    <Description("mean (alpha)"), Category(PROPERTYGROUP_ALPHA)>
    Public ReadOnly Property AlphaMeanValue() As String
        Get
            AlphaMeanValue = rh_buffers(RINGBUFFER_ALPHA).value_mean & " " & rh_buffers(RINGBUFFER_ALPHA).value_units.ToString
        End Get
    End Property
    <Description("Alpha RingBuffer"), Category(PROPERTYGROUP_ALPHA)>
    Public ReadOnly Property AlphaRingBuffer() As String
        Get
            AlphaRingBuffer = rh_buffers(RINGBUFFER_ALPHA).ring_n & " of " & rh_buffers(RINGBUFFER_ALPHA).ring_max
        End Get
    End Property


    <Description("new (window)"), Category(PROPERTYGROUP_WINDOW)>
    Public ReadOnly Property WindowNewValue() As String
        Get
            WindowNewValue = rh_buffers(RINGBUFFER_WINDOW).value_new & " " & rh_buffers(RINGBUFFER_WINDOW).value_units.ToString
        End Get
    End Property
    <Description("mean (window)"), Category(PROPERTYGROUP_WINDOW)>
    Public ReadOnly Property WindowMeanValue() As String
        Get
            WindowMeanValue = rh_buffers(RINGBUFFER_WINDOW).value_mean & " " & rh_buffers(RINGBUFFER_WINDOW).value_units.ToString
        End Get
    End Property
    <Description("Window RingBuffer"), Category(PROPERTYGROUP_WINDOW)>
    Public ReadOnly Property WindowRingBuffer() As String
        Get
            WindowRingBuffer = rh_buffers(RINGBUFFER_WINDOW).ring_n & " of " & rh_buffers(RINGBUFFER_WINDOW).ring_max
        End Get
    End Property

    <Description("new (battery)"), Category(PROPERTYGROUP_BATTERY)>
    Public ReadOnly Property BatteryNewValue() As String
        Get
            BatteryNewValue = rh_buffers(RINGBUFFER_BAT).value_new & " " & rh_buffers(RINGBUFFER_BAT).value_units.ToString
        End Get
    End Property
    <Description("mean (battery)"), Category(PROPERTYGROUP_BATTERY)>
    Public ReadOnly Property BatteryMeanValue() As String
        Get
            ' Unlike the gross, alpha and window means, this one is rounded to a whole number by
            ' format "0"; for example 3712.6 gives "3713".
            BatteryMeanValue = rh_buffers(RINGBUFFER_BAT).value_mean.ToString("0") & " " & rh_buffers(RINGBUFFER_BAT).value_units.ToString
        End Get
    End Property
    <Description("Battery RingBuffer"), Category(PROPERTYGROUP_BATTERY)>
    Public ReadOnly Property BatteryRingBuffer() As String
        Get
            BatteryRingBuffer = rh_buffers(RINGBUFFER_BAT).ring_n & " of " & rh_buffers(RINGBUFFER_BAT).ring_max
        End Get
    End Property
    <Description("BAT_Profile"), Category(PROPERTYGROUP_BATTERY)>
    Public ReadOnly Property BatteryProfile() As enumRHBatteryProfile
        Get
            BatteryProfile = rh_bat_profile
        End Get
    End Property


    <Description("new (HV)"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVNewValue() As String
        Get
            HVNewValue = rh_buffers(RINGBUFFER_HVT).value_new & " " & rh_buffers(RINGBUFFER_HVT).value_units.ToString
        End Get
    End Property
    <Description("mean (HV)"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVMeanValue() As String
        Get
            ' Rounded to a whole number like the battery mean.
            HVMeanValue = rh_buffers(RINGBUFFER_HVT).value_mean.ToString("0") & " " & rh_buffers(RINGBUFFER_HVT).value_units.ToString
        End Get
    End Property
    <Description("HV RingBuffer"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVRingBuffer() As String
        Get
            HVRingBuffer = rh_buffers(RINGBUFFER_HVT).ring_n & " of " & rh_buffers(RINGBUFFER_HVT).ring_max
        End Get
    End Property


    <Description("HV_Limiter"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVLimiter() As UInt16
        Get
            HVLimiter = rh_hv_limiter
        End Get
    End Property
    <Description("HV_Desired"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVDesired() As UInt16
        Get
            HVDesired = rh_hv_desired
        End Get
    End Property
    <Description("HV_Expected"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVExpected() As UInt16
        Get
            HVExpected = rh_hv_expected
        End Get
    End Property
    <Description("HV_Tolerance"), Category(PROPERTYGROUP_HV)>
    Public ReadOnly Property HVTolerance() As UInt16
        Get
            HVTolerance = rh_hv_tolerance
        End Get
    End Property

    ' field_names is defined from the enumeration
    '  of csv field index values, which is a bitch to type
    '  but after much deliberation i came to the conclusion
    '  the pros strongly outweigh the cons for adding here,
    '  (you can move the packets around in the save file, and
    '  the parsing code *still works*)  I could make this 
    '  automatic with a bit of code to loop _root etc, which
    '  might be a useful addition in the future, but for the
    '  time being, i like this better.
    Private field_names() As String = New String(FIELDINDEX_COUNT) {}
    ''' <summary>
    ''' Indexed by the FIELDINDEX constants like field_names. Both are filled only by
    ''' buildNamesAndDescriptions, so any column it skips stays Nothing.
    ''' </summary>
    Private field_descriptions() As String = New String(FIELDINDEX_COUNT) {}

    ' field descriptions are always highly redundant to their
    ' field names, but importantly, the fieldname is also the 
    ' column name for the field, and saves characters spent
    ' in the csv save file.
    Private Const FIELDDESC_DATESTAMP As String = "datestamp for this packet"
    Private Const FIELDDESC_CRC16 As String = "checksum for this packet"
    Private Const FIELDDESC_LENGTH As String = "packet length in bytes"
    Private Const FIELDDESC_PARSERESULT As String = "result of last parse operation"
    Private Const FIELDDESC_VMAJOR As String = "major version number of firmware"
    Private Const FIELDDESC_VBUILD As String = "minor build number of firmware"
    Private Const FIELDDESC_VSTREAM As String = "stream version number"
    Private Const FIELDDESC_UID As String = "unique ID for this NEMO"
    Private Const FIELDDESC_CFGCRC As String = "current checksum of configuration block for this NEMO"
    Private Const FIELDDESC_OPMODE As String = "radhound op mode"
    Private Const FIELDDESC_DPAGE As String = "radhound display page"
    Private Const FIELDDESC_DMODE As String = "radhound display mode"
    Private Const FIELDDESC_COUNTER As String = "streamt counter"

    Private Const FIELDDESC_FLAGS_GENERAL As String = "general flags"
    Private Const FIELDDESC_FLAGS_FAULT As String = "fault flags"
    Private Const FIELDDESC_FLAGS_OVERRANGE As String = "overrange flags"
    Private Const FIELDDESC_FLAGS_SOUND As String = "sound flags"
    Private Const FIELDDESC_FLAGS_ALARM As String = "alarm flags"

    Private Const FIELDDESC_RING_NEW As String = "new"
    Private Const FIELDDESC_RING_MEAN As String = "mean"
    Private Const FIELDDESC_RING_N As String = "buffer size"
    Private Const FIELDDESC_RING_M As String = "buffer max"
    Private Const FIELDDESC_RING_UNITS As String = "units"

    ''' <summary>
    ''' The HV and battery profile descriptions simply reuse their column names.
    ''' </summary>
    Private Const FIELDDESC_HV_LIMITER As String = FIELDNAME_HV_LIMITER
    Private Const FIELDDESC_HV_DESIRED As String = FIELDNAME_HV_DESIRED
    Private Const FIELDDESC_HV_EXPECTED As String = FIELDNAME_HV_EXPECTED
    Private Const FIELDDESC_HV_TOLERANCE As String = FIELDNAME_HV_TOLERANCE

    Private Const FIELDDESC_BAT_PROFILE As String = FIELDNAME_BAT_PROFILE

    ' build names and descriptions, then start from the default state
    Public Sub New()
        ' Names must exist before any header is requested. Reset sets the defaults the properties
        ' show before the first packet arrives.
        buildNamesAndDescriptions()
        Reset()
    End Sub

    ' the radhoundstream object can get pretty big real fast
    ' after a few seconds you can end up with over
    ' SULLIMAX XL tons of objects and their temporary
    ' memory footprint in the garbage collector = oop, boo boo.
    ' so its important to CopyFrom so you don't waste a ton 
    ' of memory continiously regrowing a temp object from 0
    ' from bytes of data, from which you copy to your target, 
    ' thus potentially growing and shrinking in memory between 
    ' grabstream calls.. 
    ' ..so that call CopyFrom() instead of replacing the object.
    Public Sub CopyFrom(ByVal source As classRadHoundStreamData)

        ' A Nothing source leaves this object unchanged.
        If source IsNot Nothing Then

            ' packet root members
            packet_datestamp = source.packet_datestamp
            packet_crc16 = source.packet_crc16
            packet_length = source.packet_length
            packet_raw = source.packet_raw
            ' Every public field is copied, so the grid sees the source's parse outcome as well as
            ' its values.
            packet_parseresult = source.packet_parseresult
            version_major = source.version_major
            version_build = source.version_build
            version_stream = source.version_stream
            rh_uid = source.rh_uid
            rh_cfg_crc16 = source.rh_cfg_crc16
            rh_opmode = source.rh_opmode
            rh_dpage = source.rh_dpage
            rh_dmode = source.rh_dmode
            rh_counter = source.rh_counter
            rh_flags_general = source.rh_flags_general
            rh_flags_fault = source.rh_flags_fault
            rh_flags_overrange = source.rh_flags_overrange
            rh_flags_sound = source.rh_flags_sound
            rh_flags_alarm = source.rh_flags_alarm

            rh_hv_limiter = source.rh_hv_limiter
            rh_hv_desired = source.rh_hv_desired
            rh_hv_expected = source.rh_hv_expected
            rh_hv_tolerance = source.rh_hv_tolerance
            rh_bat_profile = source.rh_bat_profile

            ' Copies element by element into this object's own array instead of assigning the
            ' array reference, so the two objects never share buffer storage.
            For n As Integer = 0 To RINGBUFFER_COUNT - 1
                rh_buffers(n).value_new = source.rh_buffers(n).value_new
                rh_buffers(n).value_mean = source.rh_buffers(n).value_mean
                rh_buffers(n).ring_n = source.rh_buffers(n).ring_n
                rh_buffers(n).ring_max = source.rh_buffers(n).ring_max
                rh_buffers(n).value_units = source.rh_buffers(n).value_units
            Next
        End If
    End Sub

    ' reset to default state
    Public Sub Reset()
        ' Stamping Now gives a freshly reset object an age of zero for isStale. That includes an
        ' object reset by a failed strParse.
        packet_datestamp = Now
        packet_crc16 = 0
        packet_length = 0
        ' The literal marker shown as RawData until a packet is parsed.
        packet_raw = "empty"
        packet_parseresult = enumPacketParseResult.Empty

        ' initialize members
        version_major = 0
        version_build = 0
        version_stream = 0
        rh_uid = 0
        rh_cfg_crc16 = 0
        rh_opmode = enumRHOpMode.Ratemeter
        rh_dpage = enumRHDisplayPage.SplashScreen
        rh_dmode = enumRHDisplayMode.GrossCounts
        rh_counter = 0

        ' internal status flags
        rh_flags_general = 0
        rh_flags_fault = 0
        rh_flags_overrange = 0
        rh_flags_sound = 0
        rh_flags_alarm = 0

        ' The HV registers and battery profile return to zero, with Li_Ion as the zero profile.
        rh_hv_limiter = 0
        rh_hv_desired = 0
        rh_hv_expected = 0
        rh_hv_tolerance = 0
        rh_bat_profile = enumRHBatteryProfile.Li_Ion

        ' initialize value arrays
        For n As Integer = 0 To RINGBUFFER_COUNT - 1
            ' Every buffer goes back to zero values with CPS units.
            rh_buffers(n).value_new = 0
            rh_buffers(n).value_mean = 0
            rh_buffers(n).ring_n = 0
            rh_buffers(n).ring_max = 0
            rh_buffers(n).value_units = enumRHUnits.CPS
        Next

    End Sub

    ' build field names yadda
    Public Sub buildNamesAndDescriptions()
        ' names
        field_names(FIELDINDEX_DATESTAMP) = FIELDNAME_DATESTAMP
        ' Assignments go by index, so their order here does not affect column order. The HV lines
        ' below are out of column order with no effect.
        field_names(FIELDINDEX_CRC16) = FIELDNAME_CRC16
        field_names(FIELDINDEX_LENGTH) = FIELDNAME_LENGTH
        field_names(FIELDINDEX_PARSERESULT) = FIELDNAME_PARSERESULT
        field_names(FIELDINDEX_VMAJOR) = FIELDNAME_VMAJOR
        field_names(FIELDINDEX_VBUILD) = FIELDNAME_VBUILD
        field_names(FIELDINDEX_VSTREAM) = FIELDNAME_VSTREAM
        field_names(FIELDINDEX_UID) = FIELDNAME_UID
        field_names(FIELDINDEX_CFGCRC) = FIELDNAME_CFGCRC
        field_names(FIELDINDEX_OPMODE) = FIELDNAME_OPMODE
        field_names(FIELDINDEX_DPAGE) = FIELDNAME_DPAGE
        field_names(FIELDINDEX_DMODE) = FIELDNAME_DMODE
        field_names(FIELDINDEX_COUNTER) = FIELDNAME_COUNTER

        field_names(FIELDINDEX_FLAGS_GENERAL) = FIELDNAME_FLAGS_GENERAL
        field_names(FIELDINDEX_FLAGS_FAULT) = FIELDNAME_FLAGS_FAULT
        field_names(FIELDINDEX_FLAGS_OVERRANGE) = FIELDNAME_FLAGS_OVERRANGE
        field_names(FIELDINDEX_FLAGS_SOUND) = FIELDNAME_FLAGS_SOUND
        field_names(FIELDINDEX_FLAGS_ALARM) = FIELDNAME_FLAGS_ALARM

        field_names(FIELDINDEX_HVT_LIMITER) = FIELDNAME_HV_LIMITER
        field_names(FIELDINDEX_HVT_EXPECTED) = FIELDNAME_HV_EXPECTED
        field_names(FIELDINDEX_HVT_DESIRED) = FIELDNAME_HV_DESIRED
        field_names(FIELDINDEX_HVT_TOLERANCE) = FIELDNAME_HV_TOLERANCE


        field_names(FIELDINDEX_BAT_PROFILE) = FIELDNAME_BAT_PROFILE

        ' The ring buffer columns use literal per-buffer names. Each must sit at the same index at
        ' which csvRecord writes that value.
        field_names(FIELDINDEX_GC_NEW) = "GrossNew"
        field_names(FIELDINDEX_GC_MEAN) = "GrossMean"
        field_names(FIELDINDEX_GC_RINGN) = "GrossRingN"
        field_names(FIELDINDEX_GC_RINGM) = "GrossRingMax"
        field_names(FIELDINDEX_GC_UNITS) = "GrossUnits"

        field_names(FIELDINDEX_AC_NEW) = "AlphaNew"
        field_names(FIELDINDEX_AC_MEAN) = "AlphaMean"
        field_names(FIELDINDEX_AC_RINGN) = "AlphaRingN"
        field_names(FIELDINDEX_AC_RINGM) = "AlphaRingMax"
        field_names(FIELDINDEX_AC_UNITS) = "AlphaUnits"

        field_names(FIELDINDEX_WC_NEW) = "WinNew"
        field_names(FIELDINDEX_WC_MEAN) = "WinMean"
        field_names(FIELDINDEX_WC_RINGN) = "WinRingN"
        field_names(FIELDINDEX_WC_RINGM) = "WinRingMax"
        field_names(FIELDINDEX_WC_UNITS) = "WinUnits"

        field_names(FIELDINDEX_BAT_NEW) = "BatNew"
        field_names(FIELDINDEX_BAT_MEAN) = "BatMean"
        field_names(FIELDINDEX_BAT_RINGN) = "BatRingN"
        field_names(FIELDINDEX_BAT_RINGM) = "BatRingMax"
        field_names(FIELDINDEX_BAT_UNITS) = "BatUnits"

        field_names(FIELDINDEX_HVT_NEW) = "HVNew"
        field_names(FIELDINDEX_HVT_MEAN) = "HVMean"
        field_names(FIELDINDEX_HVT_RINGN) = "HVRingN"
        field_names(FIELDINDEX_HVT_RINGM) = "HVRingMax"
        field_names(FIELDINDEX_HVT_UNITS) = "HVUnits"

        ' descriptions
        field_descriptions(FIELDINDEX_DATESTAMP) = FIELDDESC_DATESTAMP
        ' Descriptions follow the same indices; the shared CSV library receives them only through
        ' csvHeaderVerbose.
        field_descriptions(FIELDINDEX_CRC16) = FIELDDESC_CRC16
        field_descriptions(FIELDINDEX_LENGTH) = FIELDDESC_LENGTH
        field_descriptions(FIELDINDEX_PARSERESULT) = FIELDDESC_PARSERESULT
        field_descriptions(FIELDINDEX_VMAJOR) = FIELDDESC_VMAJOR
        field_descriptions(FIELDINDEX_VBUILD) = FIELDDESC_VBUILD
        field_descriptions(FIELDINDEX_VSTREAM) = FIELDDESC_VSTREAM
        field_descriptions(FIELDINDEX_UID) = FIELDDESC_UID
        field_descriptions(FIELDINDEX_CFGCRC) = FIELDDESC_CFGCRC
        field_descriptions(FIELDINDEX_OPMODE) = FIELDDESC_OPMODE
        field_descriptions(FIELDINDEX_DPAGE) = FIELDDESC_DPAGE
        field_descriptions(FIELDINDEX_DMODE) = FIELDDESC_DMODE
        field_descriptions(FIELDINDEX_COUNTER) = FIELDDESC_COUNTER

        field_descriptions(FIELDINDEX_FLAGS_GENERAL) = FIELDDESC_FLAGS_GENERAL
        field_descriptions(FIELDINDEX_FLAGS_FAULT) = FIELDDESC_FLAGS_FAULT
        field_descriptions(FIELDINDEX_FLAGS_OVERRANGE) = FIELDDESC_FLAGS_OVERRANGE
        field_descriptions(FIELDINDEX_FLAGS_SOUND) = FIELDDESC_FLAGS_SOUND
        field_descriptions(FIELDINDEX_FLAGS_ALARM) = FIELDDESC_FLAGS_ALARM

        field_descriptions(FIELDINDEX_HVT_LIMITER) = FIELDDESC_HV_LIMITER
        field_descriptions(FIELDINDEX_HVT_EXPECTED) = FIELDDESC_HV_EXPECTED
        field_descriptions(FIELDINDEX_HVT_DESIRED) = FIELDDESC_HV_DESIRED
        field_descriptions(FIELDINDEX_HVT_TOLERANCE) = FIELDDESC_HV_TOLERANCE
        field_descriptions(FIELDINDEX_BAT_PROFILE) = FIELDDESC_BAT_PROFILE

        ' The per-buffer descriptions repeat the display labels used in the property attributes
        ' above.
        field_descriptions(FIELDINDEX_GC_NEW) = "new (gross)"
        field_descriptions(FIELDINDEX_GC_MEAN) = "mean (gross)"
        field_descriptions(FIELDINDEX_GC_RINGN) = "buffer size (gross)"
        field_descriptions(FIELDINDEX_GC_RINGM) = "buffer max (gross)"
        field_descriptions(FIELDINDEX_GC_UNITS) = "units (gross)"

        field_descriptions(FIELDINDEX_AC_NEW) = "new (alpha)"
        field_descriptions(FIELDINDEX_AC_MEAN) = "mean (alpha)"
        field_descriptions(FIELDINDEX_AC_RINGN) = "buffer size (alpha)"
        field_descriptions(FIELDINDEX_AC_RINGM) = "buffer max (alpha)"
        field_descriptions(FIELDINDEX_AC_UNITS) = "units (alpha)"

        field_descriptions(FIELDINDEX_WC_NEW) = "new (window)"
        field_descriptions(FIELDINDEX_WC_MEAN) = "mean (window)"
        field_descriptions(FIELDINDEX_WC_RINGN) = "buffer size (window)"
        field_descriptions(FIELDINDEX_WC_RINGM) = "buffer max (window)"
        field_descriptions(FIELDINDEX_WC_UNITS) = "units (window)"

        field_descriptions(FIELDINDEX_BAT_NEW) = "new (battery)"
        field_descriptions(FIELDINDEX_BAT_MEAN) = "mean (battery)"
        field_descriptions(FIELDINDEX_BAT_RINGN) = "buffer size (battery)"
        field_descriptions(FIELDINDEX_BAT_RINGM) = "buffer max (battery)"
        field_descriptions(FIELDINDEX_BAT_UNITS) = "units (battery)"


        field_descriptions(FIELDINDEX_HVT_NEW) = "new (HV)"
        field_descriptions(FIELDINDEX_HVT_MEAN) = "mean (HV)"
        field_descriptions(FIELDINDEX_HVT_RINGN) = "buffer size (HV)"
        field_descriptions(FIELDINDEX_HVT_RINGM) = "buffer max (HV)"
        field_descriptions(FIELDINDEX_HVT_UNITS) = "units (HV)"
    End Sub

    ' deliver csv headers
    Public Function csvHeaderVerbose() As String
        ' Passes the label "stream packet" and both arrays to the shared CSV library;
        ' FIELDINDEX_COUNT limits it to the 48 columns.
        Return csvLibHeaderVerbose("stream packet", field_names, field_descriptions, FIELDINDEX_COUNT)
    End Function
    Public Function csvHeaderColumns() As String
        ' Only the name row, built from field_names.
        Return csvLibHeaderColumns(field_names, FIELDINDEX_COUNT)
    End Function


    ' PARSE A CSV RECORD INTO THIS OBJECT 
    '  this routine fills this data from an array of strings that come from
    '  a previously generated CSV file.   It becomes a fully packaged radar
    '  data stream from an otherwise beautiful and delicate canonical csv record.
    Public Sub csvParseRecord(ByVal record As String(), ByVal offset As Integer)

        ' local temp
        Dim i As Integer

        ' packet root members
        DateTime.TryParseExact(record(offset + FIELDINDEX_DATESTAMP), New String() {"dd/MM/yyyy HH:mm:ss.f", "dd/MM/yyyy HH:mm:ss"}, Nothing, Globalization.DateTimeStyles.AssumeLocal, packet_datestamp)
        ' The date above is tried with and without tenths of a second. Its success flag is
        ' ignored, so an unreadable stamp leaves packet_datestamp at DateTime.MinValue. The Parse
        ' calls from here on throw on bad text; a throw leaves the fields read before it already
        ' overwritten.
        packet_crc16 = UInt16.Parse(record(offset + FIELDINDEX_CRC16))
        packet_length = Byte.Parse(record(offset + FIELDINDEX_LENGTH))
        ' csvRecord writes the enum as its number, so it is read back as an integer and converted
        ' to the enum.
        packet_parseresult = Int32.Parse(record(offset + FIELDINDEX_PARSERESULT))

        version_major = Byte.Parse(record(offset + FIELDINDEX_VMAJOR))
        version_build = Byte.Parse(record(offset + FIELDINDEX_VBUILD))
        version_stream = Byte.Parse(record(offset + FIELDINDEX_VSTREAM))
        rh_uid = UInt16.Parse(record(offset + FIELDINDEX_UID))
        rh_cfg_crc16 = UInt16.Parse(record(offset + FIELDINDEX_CFGCRC))
        ' The mode enums were written as their byte values and convert back the same way.
        rh_opmode = Byte.Parse(record(offset + FIELDINDEX_OPMODE))
        rh_dpage = Byte.Parse(record(offset + FIELDINDEX_DPAGE))
        rh_dmode = Byte.Parse(record(offset + FIELDINDEX_DMODE))
        rh_counter = Byte.Parse(record(offset + FIELDINDEX_COUNTER))

        ' status registers
        rh_flags_general = Byte.Parse(record(offset + FIELDINDEX_FLAGS_GENERAL))
        rh_flags_fault = Byte.Parse(record(offset + FIELDINDEX_FLAGS_FAULT))
        rh_flags_overrange = Byte.Parse(record(offset + FIELDINDEX_FLAGS_OVERRANGE))
        rh_flags_sound = Byte.Parse(record(offset + FIELDINDEX_FLAGS_SOUND))
        rh_flags_alarm = Byte.Parse(record(offset + FIELDINDEX_FLAGS_ALARM))

        ' ring buffers
        For i = 0 To RINGBUFFER_COUNT - 1
            ' Buffer i's five columns start at 18 + 5 * i. For example, battery (i = 3) reads new
            ' at 33, mean 34, ring_n 35, ring_max 36 and units 37, matching the FIELDINDEX_BAT
            ' constants.
            rh_buffers(i).value_new = Single.Parse(record(offset + FIELDINDEX_GC_NEW + (i * 5)))
            rh_buffers(i).value_mean = Single.Parse(record(offset + FIELDINDEX_GC_MEAN + (i * 5)))
            rh_buffers(i).ring_n = Byte.Parse(record(offset + FIELDINDEX_GC_RINGN + (i * 5)))
            rh_buffers(i).ring_max = Byte.Parse(record(offset + FIELDINDEX_GC_RINGM + (i * 5)))
            rh_buffers(i).value_units = Byte.Parse(record(offset + FIELDINDEX_GC_UNITS + (i * 5)))
        Next

        ' Read by named index, so the file order of the HV columns is set by the constants alone.
        rh_hv_limiter = UInt16.Parse(record(offset + FIELDINDEX_HVT_LIMITER))
        rh_hv_desired = UInt16.Parse(record(offset + FIELDINDEX_HVT_DESIRED))
        rh_hv_expected = UInt16.Parse(record(offset + FIELDINDEX_HVT_EXPECTED))
        rh_hv_tolerance = UInt16.Parse(record(offset + FIELDINDEX_HVT_TOLERANCE))
        rh_bat_profile = Byte.Parse(record(offset + FIELDINDEX_BAT_PROFILE))
    End Sub

    ' DELIVER THIS OBJECT AS A CSV RECORD STRING 
    Public Function csvRecord() As String
        ' Values are joined with comma and space in strict FIELDINDEX order; the trailing index
        ' comments mark checkpoints. Implicit string concatenation converts the numbers, so
        ' Singles use the current culture's formatting and enums appear as their numeric values,
        ' as csvParseRecord expects.
        Dim s As String = ""

        ' This matches the first format that csvParseRecord accepts, with a single tenths digit.
        ' "/" in a custom format stands for the culture's date separator when writing and when
        ' reading.
        s &= packet_datestamp.ToString("dd/MM/yyyy HH:mm:ss.f")             '0
        s &= ", "
        s &= packet_crc16
        s &= ", "
        s &= packet_length
        s &= ", "
        s &= packet_parseresult
        s &= ", "
        s &= version_major
        s &= ", "
        s &= version_build
        s &= ", "
        s &= version_stream
        s &= ", "
        s &= rh_uid
        s &= ", "
        s &= rh_cfg_crc16
        s &= ", "
        s &= rh_opmode
        s &= ", "
        s &= rh_dpage
        s &= ", "
        s &= rh_dmode
        s &= ", "
        s &= rh_counter
        s &= ", "
        s &= rh_flags_general                                               '13
        s &= ", "
        s &= rh_flags_fault
        s &= ", "
        s &= rh_flags_overrange
        s &= ", "
        s &= rh_flags_sound
        s &= ", "
        s &= rh_flags_alarm                                                 '17
        s &= ", "
        ' Each ring buffer contributes five consecutive columns in struct order: new, mean,
        ' ring_n, ring_max, units.
        s &= rh_buffers(RINGBUFFER_GROSS).value_new
        s &= ", "
        s &= rh_buffers(RINGBUFFER_GROSS).value_mean
        s &= ", "
        s &= rh_buffers(RINGBUFFER_GROSS).ring_n
        s &= ", "
        s &= rh_buffers(RINGBUFFER_GROSS).ring_max
        s &= ", "
        s &= rh_buffers(RINGBUFFER_GROSS).value_units
        s &= ", "
        s &= rh_buffers(RINGBUFFER_ALPHA).value_new
        s &= ", "
        s &= rh_buffers(RINGBUFFER_ALPHA).value_mean
        s &= ", "
        s &= rh_buffers(RINGBUFFER_ALPHA).ring_n
        s &= ", "
        s &= rh_buffers(RINGBUFFER_ALPHA).ring_max
        s &= ", "
        s &= rh_buffers(RINGBUFFER_ALPHA).value_units                       '27
        s &= ", "
        s &= rh_buffers(RINGBUFFER_WINDOW).value_new
        s &= ", "
        s &= rh_buffers(RINGBUFFER_WINDOW).value_mean
        s &= ", "
        s &= rh_buffers(RINGBUFFER_WINDOW).ring_n
        s &= ", "
        s &= rh_buffers(RINGBUFFER_WINDOW).ring_max
        s &= ", "
        s &= rh_buffers(RINGBUFFER_WINDOW).value_units                      '32
        s &= ", "

        s &= rh_buffers(RINGBUFFER_BAT).value_new
        s &= ", "
        s &= rh_buffers(RINGBUFFER_BAT).value_mean
        s &= ", "
        s &= rh_buffers(RINGBUFFER_BAT).ring_n
        s &= ", "
        s &= rh_buffers(RINGBUFFER_BAT).ring_max
        s &= ", "
        s &= rh_buffers(RINGBUFFER_BAT).value_units
        s &= ", "
        s &= rh_buffers(RINGBUFFER_HVT).value_new
        s &= ", "
        s &= rh_buffers(RINGBUFFER_HVT).value_mean
        s &= ", "
        s &= rh_buffers(RINGBUFFER_HVT).ring_n
        s &= ", "
        s &= rh_buffers(RINGBUFFER_HVT).ring_max
        s &= ", "
        s &= rh_buffers(RINGBUFFER_HVT).value_units
        s &= ", "
        ' Limiter, desired, expected and tolerance go out as columns 43 to 46, matching their
        ' FIELDINDEX constants.
        s &= rh_hv_limiter                                                  ' 43
        s &= ", "
        s &= rh_hv_desired
        s &= ", "
        s &= rh_hv_expected
        s &= ", "
        s &= rh_hv_tolerance
        s &= ", "
        ' No separator follows the last value, so the record holds exactly 48 fields.
        s &= rh_bat_profile

        Return s
    End Function

    ' return the age of the last packet
    Public Function PacketAge() As TimeSpan
        ' Both sides use local time. A DateTime.MinValue stamp from an unreadable CSV date gives a
        ' very large age.
        PacketAge = Now.Subtract(packet_datestamp)
    End Function

    ' return true if the age of the last packet is greater than “secs”
    Public Function isStale(ByVal secs As Integer) As Boolean
        ' Strictly greater: with secs = 5, an age of exactly 5.0 seconds is not stale.
        If PacketAge.TotalSeconds > secs Then
            isStale = True
        Else
            isStale = False
        End If
    End Function

    ' return true if bit “bitmask” is set in a status register “register”
    Public Function isStatusBitSet(ByVal register As enumRadHoundRegister, ByVal bitmask As Byte) As Boolean
        ' static switch operations
        Dim b As Byte

        ' Case Else leaves b at 0, so an unknown register reports False for every mask.
        Select Case register
            Case enumRadHoundRegister.Flags_General
                b = rh_flags_general
            Case enumRadHoundRegister.Flags_Fault
                b = rh_flags_fault
            Case enumRadHoundRegister.Flags_Overrange
                b = rh_flags_overrange
            Case enumRadHoundRegister.Flags_Sound
                b = rh_flags_sound
            Case enumRadHoundRegister.Flags_Alarm
                b = rh_flags_alarm
            Case Else

        End Select

        ' True if any bit of the mask is set, not all of them. For example, mask &H3 against a
        ' register holding 2 gives True.
        If (b And bitmask) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' deliver firmware version as string
    Public Function versionString() As String
        ' Only a successful parse counts as a known version. For example, major 2, build 7 and
        ' stream 1 give "2.007.1". Objects loaded from CSV follow their stored parse result.
        If packet_parseresult = enumPacketParseResult.Success Then
            versionString = version_major.ToString("0") & "." &
                             version_build.ToString("000") & "." &
                             version_stream.ToString("0")
        Else : versionString = "<Unknown>"
        End If
    End Function
    ' deliver firmware version as double
    Public Function versionDouble() As Double
        ' Ignores the parse result and the stream version. For example, major 2 and build 7 give
        ' 2.007, and the Byte build keeps the fraction below 0.256.
        versionDouble = CDbl(version_major) + (CDbl(version_build) / 1000)
    End Function

    ' returns a substring of “length” bytes from string “s” at offset “offset”
    Private Function strGrabChunk(ByVal s As String, ByRef offset As Integer, ByVal length As Integer) As String
        ' Throws ArgumentOutOfRangeException when fewer than length characters remain; strParse
        ' catches it as a parse exception.
        Dim chunk As String = s.Substring(offset, length)
        ' Advancing the caller's offset lets successive grabs read consecutive fields without
        ' tracking positions.
        offset += length
        Return chunk
    End Function

    ' reads a hex value (one “nibble”, 4 bits)
    Private Function strGrabHexUInt04(ByVal s As String, ByRef offset As Integer) As Byte
        Dim chunk As String = strGrabChunk(s, offset, 1)
        ' Reads one hex digit, 0 to 15. AllowHexSpecifier accepts digits and A to F in either case
        ' but no "0x" prefix, and any other character throws FormatException.
        Return Byte.Parse(chunk, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.CurrentCulture)
    End Function
    ' reads a hex value (one “byte”, 8 bits)
    Private Function strGrabHexUInt08(ByVal s As String, ByRef offset As Integer) As Byte
        Dim chunk As String = strGrabChunk(s, offset, 2)
        ' Two hex digits, 0 to 255.
        Return Byte.Parse(chunk, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.CurrentCulture)
    End Function
    ' reads a hex value (one “word”, 16 bits)
    Private Function strGrabHexUInt16(ByVal s As String, ByRef offset As Integer) As UInt16
        Dim chunk As String = strGrabChunk(s, offset, 4)
        ' Four hex digits with the most significant first; for example "01F4" gives 500.
        Return UInt16.Parse(chunk, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.CurrentCulture)
    End Function
    ' reads a hex value (one “double word”, 32 bits)
    Private Function strGrabHexUInt32(ByVal s As String, ByRef offset As Integer) As UInt32
        Dim chunk As String = strGrabChunk(s, offset, 8)
        Return UInt32.Parse(chunk, Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.CurrentCulture)
    End Function

    ' reads a hex value (one “IEEE single”, 32 bits aka single point float)
    Private Function strGrabIEEESingle(ByVal s As String, ByRef offset As Integer) As Single
        ' ToSingle reads only the first four of these five bytes.
        Dim b(4) As Byte
        Dim sb As String = strGrabChunk(s, offset, 8)

        ' The text gives the most significant byte first, so the bytes are stored in reverse for
        ' BitConverter on a little-endian machine. For example, "3F800000" becomes 00 00 80 3F,
        ' which is 1.0.
        b(3) = Byte.Parse(sb.Substring(0, 2), Globalization.NumberStyles.AllowHexSpecifier)
        b(2) = Byte.Parse(sb.Substring(2, 2), Globalization.NumberStyles.AllowHexSpecifier)
        b(1) = Byte.Parse(sb.Substring(4, 2), Globalization.NumberStyles.AllowHexSpecifier)
        b(0) = Byte.Parse(sb.Substring(6, 2), Globalization.NumberStyles.AllowHexSpecifier)

        Return BitConverter.ToSingle(b, 0)
    End Function

    ' expand a radhound stream packet string
    '  parse the data packet from string and divine the values of its intrinsic  data.
    Public Function strParse(ByVal s As String) As Boolean

        ' convert from string to class
        '
        ' declare
        Dim packet As String = ""                               ' a packet
        Dim checksum_packet As UInt16 = 0                       ' checksum from packet
        ' Holds the CRC that StringBoxCRC16String computes over the payload, compared with
        ' packet_crc16.
        Dim checksum_string As UInt16 = 0                       ' checksum for string compared with packet

        Dim i As Integer = 0                                      ' index 
        Dim addr As Integer = 0                                     ' address into string s

        ' Reset runs first, so no field from an earlier packet survives a failed or partial parse,
        ' and packet_datestamp becomes the time of this attempt. Every failure path sets
        ' packet_parseresult, so the test after the Try decides the return value.
        Try

            ' clear the damn thing
            Reset()

            ' get version from stream header
            addr = 0
            ' The first hex character picks the layout. An empty or null s throws here and ends as
            ' Error_ParseException, not Empty.
            version_stream = strGrabHexUInt04(s, addr)
            Select Case version_stream
                Case 1
                    ' Version 1 payload is 155 hex characters. That is 13 for the header fields
                    ' (version, major, build, UID, three mode nibbles, counter), 10 for the five
                    ' flag bytes, 4 for the config CRC, 5 × 22 for the ring buffers, 16 for the
                    ' four HV words and 2 for the battery profile. Changing any field width in the
                    ' read sequence below must change this number.
                    packet_length = 155
                Case Else
                    ' Any other version has no known layout, so no checksum can be found.
                    packet_parseresult = enumPacketParseResult.Error_UnknownPacketVersion
                    ' Leaving here skips the Catch. version_stream keeps the unknown value while
                    ' every other field stays at its Reset default.
                    Exit Try
            End Select

            ' extract checksum and store in string
            addr = packet_length + 2                ' jump to checksum and get
            ' With 155 payload characters, addr is 157, so the checksum is the four hex characters
            ' at positions 157 to 160, two characters after the payload ends.
            packet_crc16 = strGrabHexUInt16(s, addr)
            ' The raw copy runs through position 161, one past the checksum. A string shorter than
            ' 162 characters throws and becomes a parse exception.
            packet_raw = s.Substring(0, packet_length + 7)

            ' extract a packet from the inbound string and reinitialize addr to start of substring
            packet = s.Substring(0, packet_length)

            ' calculate checksum
            checksum_string = StringBoxCRC16String(packet)

            ' if checksums dont match
            If checksum_string <> packet_crc16 Or checksum_string = 0 Then
                ' set the result field 
                packet_parseresult = enumPacketParseResult.Error_BadChecksum
                ' Reached when the computed CRC over positions 0 to 154, version nibble included,
                ' differs from the packet's or is 0. Only version_stream, packet_crc16,
                ' packet_length and packet_raw then differ from the Reset defaults.
                Exit Try
            End If

            ' parse the packet into the object
            addr = 1
            ' Decoding restarts just after the version nibble and reads s directly. The read order
            ' below defines the wire layout, and its widths must add up to the 155 set above.
            Select Case version_stream
                Case 1
                    ' Each grab advances addr: major 1 character, build 2, UID 4, three mode
                    ' nibbles, counter 2, then five flag bytes and the config CRC. The stream puts
                    ' the config CRC after the flags, while the CSV puts it before the modes.
                    version_major = strGrabHexUInt04(s, addr)
                    version_build = strGrabHexUInt08(s, addr)
                    rh_uid = strGrabHexUInt16(s, addr)
                    rh_opmode = strGrabHexUInt04(s, addr)
                    rh_dpage = strGrabHexUInt04(s, addr)
                    rh_dmode = strGrabHexUInt04(s, addr)
                    rh_counter = strGrabHexUInt08(s, addr)

                    rh_flags_general = strGrabHexUInt08(s, addr)
                    rh_flags_fault = strGrabHexUInt08(s, addr)
                    rh_flags_overrange = strGrabHexUInt08(s, addr)
                    rh_flags_sound = strGrabHexUInt08(s, addr)
                    rh_flags_alarm = strGrabHexUInt08(s, addr)
                    rh_cfg_crc16 = strGrabHexUInt16(s, addr)

                    For i = 0 To RINGBUFFER_COUNT - 1
                        ' Each buffer takes 22 characters, two 8-character floats and three
                        ' 2-character bytes, filled in index order gross, alpha, window, battery,
                        ' HV.
                        rh_buffers(i).value_new = strGrabIEEESingle(s, addr)
                        rh_buffers(i).value_mean = strGrabIEEESingle(s, addr)
                        rh_buffers(i).ring_n = strGrabHexUInt08(s, addr)
                        rh_buffers(i).ring_max = strGrabHexUInt08(s, addr)
                        ' The byte converts straight to enumRHUnits, and unlisted codes keep their
                        ' number.
                        rh_buffers(i).value_units = strGrabHexUInt08(s, addr)
                    Next

                    ' Four 4-character words followed by a 2-character profile close the payload
                    ' at position 154.
                    rh_hv_limiter = strGrabHexUInt16(s, addr)
                    rh_hv_desired = strGrabHexUInt16(s, addr)
                    rh_hv_expected = strGrabHexUInt16(s, addr)
                    rh_hv_tolerance = strGrabHexUInt16(s, addr)
                    rh_bat_profile = strGrabHexUInt08(s, addr)
                    ' The stamp is refreshed only on a full decode; failures keep the time that
                    ' Reset set.
                    packet_datestamp = Date.Now

                    ' set status code for object to success
                    packet_parseresult = enumPacketParseResult.Success

            End Select

            ' whew.
            '
        Catch ex As Exception

            ' reset shitbox and let parseresult fall through
            '   to the most general case - a parse exception
            Reset()
            ' The Catch covers short strings, bad hex digits and null input. Reset discards any
            ' fields decoded before the throw.
            packet_parseresult = enumPacketParseResult.Error_ParseException

        End Try

        ' if we parsed successfully
        If packet_parseresult = enumPacketParseResult.Success Then
            ' True only for Success. Callers read packet_parseresult to tell bad checksum, unknown
            ' version and exception apart.
            Return True
        Else
            Return False
        End If
    End Function

End Class
