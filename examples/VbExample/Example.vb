Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports AudioVideoFilterSettings.AudioVideoFilterSettings
Imports FFConversionSettings
Imports PersistenceSettings.PersistenceSettings

''' <summary>
''' Calls each VB library as a caller would: Example filters | icons | payloads | persistence.
''' </summary>
Module Example
    ''' <summary>
    ''' Only the "payloads" case raises this event, and its handler is attached in that same case
    ''' just before.
    ''' </summary>
    Private Event Progress As EventHandler(Of EventPayloads.ProgressEventArgs)

    ''' <summary>
    ''' Returns 0 for a known command and 2 otherwise. With no arguments, the empty string falls
    ''' through to Case Else and prints the usage text.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Select Case If(args.Length > 0, args(0), "")
            Case "filters"
                Dim options As New VideoFilterOptions()
                options.AddFilter(New VF_Crop With {.Width = 640, .Height = 360, .XPosition = 0, .YPosition = 60})
                options.AddFilter(New VF_Hue With {.HueValue = 90, .Saturation = 2})
                ' A plain string goes through the same AddFilter call as the filter objects. What
                ' happens to it is left to VideoFilterOptions.
                options.AddFilter("not a filter")
                options.RotateValue = 1
                options.IsRotate = True
                options.IsFlip = True
                ' IsMirror is set and then cleared, so the clone below carries False.
                options.IsMirror = True
                options.IsMirror = False
                ' Everything printed below comes from the clone, not from the options built above.
                Dim copy As VideoFilterOptions = options.Clone()
                For Each entry As KeyValuePair(Of String, Object) In copy.FilterList
                    Console.WriteLine("{0} = {1}", entry.Key, entry.Value)
                Next
                Console.WriteLine("hard up {0}, PP flags {1}, deinterlace {2}", copy.IsHardUp, copy.PPFlags, copy.DeinterlaceMethod)
            Case "icons"
                ' Each loader runs through a Func delegate, and load.Method.Name prints the
                ' loader's name, such as LoadBitmapOne, next to the bitmap's size.
                For Each load As Func(Of System.Drawing.Bitmap) In New Func(Of System.Drawing.Bitmap)() {
                        AddressOf IconLibrary.LoadBitmapOne, AddressOf IconLibrary.LoadBitmapTwo, AddressOf IconLibrary.LoadBitmapThree,
                        AddressOf IconLibrary.LoadBitmapFour, AddressOf IconLibrary.LoadBitmapFive, AddressOf IconLibrary.LoadBitmapSix,
                        AddressOf IconLibrary.LoadBitmapSeven, AddressOf IconLibrary.LoadBitmapEight, AddressOf IconLibrary.LoadBitmapNine,
                        AddressOf IconLibrary.LoadBitmapTen}
                    Dim bitmap As System.Drawing.Bitmap = load()
                    Console.WriteLine("{0}: {1} x {2}", load.Method.Name, bitmap.Width, bitmap.Height)
                Next
            Case "payloads"
                ' The handler must be added before RaiseEvent. Raising an event that has no
                ' handler does nothing, so swapping these lines would print nothing. The lambda's
                ' parameter types come from EventHandler(Of ProgressEventArgs).
                AddHandler Progress, Sub(sender, e) Console.WriteLine("downloaded {0}", e.Value)
                RaiseEvent Progress(Nothing, New EventPayloads.ProgressEventArgs(4096))
                ' DirectCast throws InvalidCastException if Instance() returns anything other than
                ' an InstanceRoot.
                Dim pair As Instancing.IStringPair = DirectCast(Instancing.InstanceRoot.Instance(), Instancing.InstanceRoot).CreateMapping("ext", "mp4")
                Console.WriteLine("mapping {0} -> {1}", pair.First, pair.Second)
            Case "persistence"
                Dim general As New GeneralSettings With {.DestinationPath = "/tmp/out", .Action = ActionsAfterRipping.SHUTDOWN}
                general.BrowsedDrivePathList.Add("/media/dvd")
                Dim profile As New ProfileSettings With {.ProfileID = 3, .ContainerID = 1,
                    .CurrentSettings = New CurrentSetting With {.containerName = "MP4", .frameRate = 25D, .channels = 2},
                    .Dimensions = New Dimensions With {.width = 1280, .height = 720, .isCustomSelected = True}}
                ' Both objects are written back to back into one stream, so they must be read back
                ' in the same order: general first, then profile. Each Deserialize call reads the
                ' next object.
                Dim formatter As New BinaryFormatter()
                Using stream As New MemoryStream()
                    formatter.Serialize(stream, general)
                    formatter.Serialize(stream, profile)
                    ' Rewinding to 0 is required. Without it, Deserialize would start reading at
                    ' the end of what was just written.
                    stream.Position = 0
                    general = DirectCast(formatter.Deserialize(stream), GeneralSettings)
                    profile = DirectCast(formatter.Deserialize(stream), ProfileSettings)
                End Using
                Console.WriteLine("general: {0}, {1}, {2}", general.DestinationPath, general.Action, general.BrowsedDrivePathList(0))
                Console.WriteLine("profile {0}: {1} at {2} fps, {3} x {4}", profile.ProfileID, profile.CurrentSettings.containerName, profile.CurrentSettings.frameRate, profile.Dimensions.width, profile.Dimensions.height)

                Dim conversion As New FFConversionSettings(ConversionEngines.FFmpeg)
                ' One MKV container with ID 1 is written, and DefaultContainerID points at that
                ' same ID.
                Dim written As New ProfileFormatSettings With {.ContainerFormats = New ContainerFormat() {New ContainerFormat With {.Name = "MKV", .ID = 1, .Extension = "mkv"}}}
                written.ProfileInfo.Name = "Example"
                written.ProfileInfo.DefaultContainerID = 1
                Dim file As String = Path.Combine(Path.GetTempPath(), "ExampleProfile.xml")
                conversion.CreateCustomProfile(file, written)
                Dim loaded As ProfileFormatSettings
                ' The type My_Profile and ID 7 are passed in together with the file path. The line
                ' after prints the ProfileType, ID and default container name that loaded carries
                ' after the call.
                conversion.LoadSingleProfileSettings(ProfiledFormatType.EnumProfileFormatType.My_Profile, 7, loaded, file)
                Console.WriteLine("profile file {0}: {1}, {2} {3}, container {4}", file, loaded.ProfileInfo.Name, loaded.ProfileInfo.ProfileType, loaded.ProfileInfo.ID, loaded.DefaultContainer.Name)
            Case Else
                ' Unknown commands print the usage line to standard error and exit with code 2.
                Console.Error.WriteLine("usage: VbExample filters | icons | payloads | persistence")
                Return 2
        End Select
        Return 0
    End Function
End Module
