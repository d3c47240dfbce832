Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The conversion profile model: a profile's information, its container formats with their
''' codecs, and the settings last chosen for it. Profiles are kept as XML files.
''' </summary>
Public Class FFConversionSettings

    Public Enum ConversionEngines
        ENGINE_FF
        FFmpeg
    End Enum

    Public Class ProfiledFormatType
        ''' <summary>
        ''' XmlSerializer writes these members by name, and CreateDialog parses the ProfileType
        ''' element back with Enum.Parse, so renaming a member makes existing profile files
        ''' unreadable.
        ''' </summary>
        Public Enum EnumProfileFormatType
            PF_CUSTOM
            PF_APPLE_IPOD
            frmCustomProfileDet
            frmCustomProfileTEMPLATE
            Common
            Uncompressed
            DVD_Burning
            YouTBE
            iPodAndPSP
            Flash_Formats
            Windows_Media
            Flip_Video
            My_Profile
            DV_and_DVCPRO
            HDV_Camcorder
            Video_Editing_Professional
            Web_Publishing
            HTML5_Video
            DVDMaximum
            DVDMinimum
        End Enum
    End Class

    Public Structure ProfileInformation
        Public Name As String
        Public ID As Integer
        Public ProfileType As ProfiledFormatType.EnumProfileFormatType
        Public HasVideo As Boolean
        Public HasAudio As Boolean
        ''' <summary>One-based index into ContainerFormats.</summary>
        Public DefaultContainerID As Integer
        Public FormatName As String
        Public FormatDesc As String
        Public Description() As String
    End Structure

    Public Structure DefaultVideoCodec
        Public CodecName As String
        Public CodecFriendlyName As String
        Public BitRate As String
        Public FrameRate As String
        Public AspectRatio As String
        Public VideoSize As String
    End Structure

    Public Structure DefaultAudioCodec
        Public CodecName As String
        Public CodecFriendlyName As String
        Public BitRate As String
        Public SamplingRate As String
        Public Channels As Integer
    End Structure

    Public Structure VideoCodec
        Public CodecName As String
        Public CodecFriendlyName As String
        ''' <summary>Sizes read as "W x H".</summary>
        Public VideoSize() As String
        Public FrameRate() As String
        Public BitRate() As String
        Public DefaultVideoCodecSettings As DefaultVideoCodec
    End Structure

    ''' <summary>
    ''' UpdateAudioOptions needs SamplingRate and BitRate to hold at least one entry: a single entry
    ''' is shown as fixed label text, and a default that is not in the list falls back to entry 0.
    ''' </summary>
    Public Structure AudioCodec
        Public CodecName As String
        Public CodecFriendlyName As String
        Public SamplingRate() As String
        Public BitRate() As String
        ''' <summary>
        ''' For codecs other than mpeg2, more than one entry shows the mono and stereo buttons;
        ''' otherwise DefaultAudioCodecSettings.Channels of 1 or 2 picks a fixed label, and any
        ''' other count changes nothing.
        ''' </summary>
        Public Channels() As Integer
        Public DefaultAudioCodecSettings As DefaultAudioCodec
    End Structure

    ''' <summary>
    ''' The dialog looks up ContainerFormats by the container combo's SelectedIndex, and the codec
    ''' arrays by the compressor combos' indexes.
    ''' </summary>
    Public Structure ContainerFormat
        Public Name As String
        Public ID As Integer
        Public Extension As String
        Public Type As String
        Public VideoCodecs() As VideoCodec
        Public AudioCodecs() As AudioCodec
        Public DefaultVideoCodec As DefaultVideoCodec
        Public DefaultAudioCodec As DefaultAudioCodec
    End Structure

    ''' <summary>
    ''' The values last chosen in the profile settings dialog.
    ''' </summary>
    <Serializable()> _
    Public Class CurrentSetting
        Public containerName As String
        Public containerType As String
        Public extension As String
        Public videoCodec As String
        Public videoCodecName As String
        ''' <summary>
        ''' Starts as an empty text rather than Nothing, so the dialog's Contains("mpeg2") test does
        ''' not throw when a profile file has no audioCodec element.
        ''' </summary>
        Public audioCodec As String = ""
        Public audioCodecName As String
        Public videoSize As String
        Public aspectRatio As String
        Public frameRate As Decimal
        Public videoBitrate As Decimal
        Public audioBitrate As Decimal
        Public frequencyRate As Decimal
        Public channels As Integer
        Public isChangeDimensions As Boolean
        Public isLockAspectRatio As Boolean
        Public KeepDVDDimension As Boolean
    End Class

    ''' <summary>
    ''' Passing this structure by value copies its fields, but the arrays and the CurrentSettings
    ''' object are references, so a copy shares them with the original.
    ''' </summary>
    Public Structure ProfileFormatSettings
        Public ProfileInfo As ProfileInformation
        Public ContainerFormats() As ContainerFormat
        Public CurrentSettings As CurrentSetting

        ''' <summary>
        ''' The container that ProfileInfo.DefaultContainerID names.
        ''' </summary>
        Public ReadOnly Property DefaultContainer() As ContainerFormat
            Get
                ' One-based ID to zero-based index: DefaultContainerID 2 reads
                ' ContainerFormats(1), and an ID of 0 or above the array length throws
                ' IndexOutOfRangeException.
                Return ContainerFormats(ProfileInfo.DefaultContainerID - 1)
            End Get
        End Property
    End Structure

    Private ReadOnly _engine As ConversionEngines

    Public Sub New(ByVal engine As ConversionEngines)
        _engine = engine
    End Sub

    ''' <summary>
    ''' Writes the profile to the file at path, replacing it if it exists.
    ''' </summary>
    Public Sub CreateCustomProfile(ByVal path As String, ByVal settings As ProfileFormatSettings)
        ' FileMode.Create truncates an existing file first, and Using closes the stream even when
        ' Serialize throws.
        Using stream As New FileStream(path, FileMode.Create)
            Dim serializer As New XmlSerializer(GetType(ProfileFormatSettings))
            serializer.Serialize(stream, settings)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the profile that the file at path holds into settings, as a profile of the given
    ''' type and ID. A missing or unreadable file throws.
    ''' </summary>
    Public Sub LoadSingleProfileSettings(ByVal profileType As ProfiledFormatType.EnumProfileFormatType, ByVal id As Integer, ByRef settings As ProfileFormatSettings, ByVal path As String)
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
            ' The whole structure is replaced by what the file holds, and nothing of the caller's
            ' previous value survives.
            settings = DirectCast(New XmlSerializer(GetType(ProfileFormatSettings)).Deserialize(stream), ProfileFormatSettings)
        End Using
        ' Applied after deserializing, so these two override the file's own values; CreateDialog
        ' passes My_Profile and 1 for files in the custom profile folder.
        settings.ProfileInfo.ProfileType = profileType
        settings.ProfileInfo.ID = id
    End Sub

End Class
