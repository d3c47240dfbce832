Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports AudioVideoFilterSettings.AudioVideoFilterSettings
Imports FFConversionSettings
Imports PersistenceSettings.PersistenceSettings
Imports SavedProfile = PersistenceSettings.PersistenceSettings.ProfileSettings

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Checks how VideoFilterOptions keeps its FilterList: one entry per option key, where the newest
''' video filter replaces the previous one under "-vf".
''' </summary>
Public Class FilterTests
    <Fact>
    Public Sub AddFilterKeepsTheLatestVideoFilterAndFlagsKeepTheirKeys()
        Dim options As New VideoFilterOptions()
        ' Adds each filter type in turn; after every add, the "-vf" entry must be that exact
        ' instance, so each newer filter replaces the one before it.
        For Each filter As Object In New Object() {New VF_Crop(), New Vf_Expand(), New Vf_Scale(), New Vf_ScaleDup(), New VF_Equalizer2(), New VF_Yadif(), New VF_Mcdeint(), New VF_Hue()}
            options.AddFilter(filter)
            Assert.Same(filter, options.FilterList("-vf"))
        Next
        ' Passes an object that is not a filter type; "-vf" must still hold the last VF_Hue, so an
        ' unknown object is ignored rather than stored.
        options.AddFilter("not a filter")
        Assert.IsType(Of VF_Hue)(options.FilterList("-vf"))

        ' Sets the rotate value before turning rotation on; the "-rotate" entry is then expected
        ' to hold 90, not True.
        options.RotateValue = 90
        options.IsRotate = True
        options.IsFlip = True
        options.IsMirror = True
        ' Turning mirror on and then off must remove its key, not leave a False entry.
        options.IsMirror = False
        Assert.Equal(90, options.FilterList("-rotate"))
        Assert.Equal(True, options.FilterList("-flip"))
        Assert.False(options.FilterList.ContainsKey("-mirror"))
        ' Three keys remain: "-vf", "-rotate" and "-flip".
        Assert.Equal(3, options.FilterList.Count)
    End Sub

    <Fact>
    Public Sub CloneCopiesFiltersAndSharesTheFilterList()
        ' Clone must give a separate crop: after the original width becomes 1, the copy still
        ' reads 640 x 360.
        Dim crop As New VF_Crop With {.Width = 640, .Height = 360}
        Dim cropCopy As VF_Crop = crop.Clone()
        crop.Width = 1
        Assert.Equal(640, cropCopy.Width)
        Assert.Equal(360, cropCopy.Height)

        Dim options As New VideoFilterOptions()
        ' Cloning the options is different: the clone's IsFlip stays its own, yet setting it adds
        ' "-flip" to the original's FilterList, so both objects share one dictionary.
        Dim copy As VideoFilterOptions = options.Clone()
        copy.IsFlip = True
        Assert.False(options.IsFlip)
        Assert.True(options.FilterList.ContainsKey("-flip"))
    End Sub
End Class

''' <summary>
''' Loads every bitmap under the default culture and under fr-FR; each must come back 16 pixels wide
''' either way.
''' </summary>
Public Class IconTests
    <Fact>
    Public Sub EveryBitmapLoadsAlsoWithACultureSet()
        Dim loads As Func(Of System.Drawing.Bitmap)() = {AddressOf IconLibrary.LoadBitmapOne, AddressOf IconLibrary.LoadBitmapTwo, AddressOf IconLibrary.LoadBitmapThree,
            AddressOf IconLibrary.LoadBitmapFour, AddressOf IconLibrary.LoadBitmapFive, AddressOf IconLibrary.LoadBitmapSix, AddressOf IconLibrary.LoadBitmapSeven,
            AddressOf IconLibrary.LoadBitmapEight, AddressOf IconLibrary.LoadBitmapNine, AddressOf IconLibrary.LoadBitmapTen}
        ' Nothing means no culture is set on IconLibrary; fr-FR then checks that a
        ' culture-specific lookup still finds each image.
        For Each culture As CultureInfo In {Nothing, New CultureInfo("fr-FR")}
            IconLibrary.Culture = culture
            For Each load In loads
                Assert.Equal(16, load().Width)
            Next
        Next
        ' IconLibrary.Culture is shared state, so it is reset for later tests; the assembly
        ' attribute also keeps tests from running in parallel.
        IconLibrary.Culture = Nothing
    End Sub
End Class

Public Class PayloadTests
    ''' <summary>
    ''' A local event lets the test raise ProgressEventArgs through an ordinary handler.
    ''' </summary>
    Private Event Progress As EventHandler(Of EventPayloads.ProgressEventArgs)

    <Fact>
    Public Sub ProgressReachesTheListener()
        Dim received As Long = -1
        AddHandler Progress, Sub(sender, e) received = e.Value
        ' 5000000000 is above the Int32 maximum of 2147483647, so the value only arrives intact if
        ' it is carried as a Long the whole way.
        RaiseEvent Progress(Me, New EventPayloads.ProgressEventArgs(5000000000L))
        Assert.Equal(5000000000L, received)
    End Sub

    <Fact>
    Public Sub InstanceIsSharedAndMapsBothStrings()
        ' Instance must return the same object on each call.
        Dim root As Instancing.ContextBase = Instancing.InstanceRoot.Instance()
        Assert.Same(root, Instancing.InstanceRoot.Instance())
        ' CreateMapping must keep its arguments in order: the first becomes First, the second
        ' becomes Second.
        Dim pair As Instancing.IStringPair = DirectCast(root, Instancing.InstanceRoot).CreateMapping("ext", "mkv")
        Assert.Equal("ext", pair.First)
        Assert.Equal("mkv", pair.Second)
    End Sub
End Class

Public Class PersistenceTests
    <Fact>
    Public Sub SettingsComeBackFromABinaryFormatterUnchanged()
        Dim general As New GeneralSettings With {.DestinationPath = "out", .Action = ActionsAfterRipping.SLEEP_BY, .ScreenShotFormatType = ScreenShotFormat.BMP,
            .ProfileType = ProfiledFormatType.EnumProfileFormatType.HTML5_Video, .DvdBrowsedPath = New List(Of String) From {"dvd"}}
        ' BrowsedDrivePathList is added to without being assigned, so a new GeneralSettings must
        ' already hold a list.
        general.BrowsedDrivePathList.Add("drive")
        Dim profile As New SavedProfile With {.ProfileID = 4, .ContainerID = 2, .CustomProfileFullName = "a.xml",
            .SelectedDeviceType = ProfiledFormatType.EnumProfileFormatType.My_Profile,
            .CurrentSettings = New CurrentSetting With {.containerName = "MP4", .videoSize = "640 x 480", .frameRate = 29.97D, .channels = 6, .isLockAspectRatio = True},
            .Dimensions = New Dimensions With {.width = 640, .height = 480, .isAspectLocked = True, .videoDimension_Index = "1"}}
        ' Both objects go into one MemoryStream back to back; they must be read back in the same
        ' order they were written.
        Dim formatter As New BinaryFormatter()
        Using stream As New MemoryStream()
            formatter.Serialize(stream, general)
            formatter.Serialize(stream, profile)
            ' Rewinds to the start, since serializing leaves the position at the end and reading
            ' from there would find nothing.
            stream.Position = 0
            Dim generalBack As GeneralSettings = DirectCast(formatter.Deserialize(stream), GeneralSettings)
            Dim profileBack As SavedProfile = DirectCast(formatter.Deserialize(stream), SavedProfile)
            ' Packing expected and actual values into arrays lets one Assert.Equal compare every
            ' field in order.
            Assert.Equal(New Object() {"out", ActionsAfterRipping.SLEEP_BY, ScreenShotFormat.BMP, ProfiledFormatType.EnumProfileFormatType.HTML5_Video, "dvd", "drive"},
                         New Object() {generalBack.DestinationPath, generalBack.Action, generalBack.ScreenShotFormatType, generalBack.ProfileType, generalBack.DvdBrowsedPath(0), generalBack.BrowsedDrivePathList(0)})
            ' The deserialized Dimensions is a new object, so this passes only if Dimensions
            ' compares equal by value.
            Assert.Equal(profile.Dimensions, profileBack.Dimensions)
            Assert.Equal(New Object() {4, 2, "a.xml", ProfiledFormatType.EnumProfileFormatType.My_Profile, "MP4", "640 x 480", 29.97D, 6, True},
                         New Object() {profileBack.ProfileID, profileBack.ContainerID, profileBack.CustomProfileFullName, profileBack.SelectedDeviceType,
                                       profileBack.CurrentSettings.containerName, profileBack.CurrentSettings.videoSize, profileBack.CurrentSettings.frameRate,
                                       profileBack.CurrentSettings.channels, profileBack.CurrentSettings.isLockAspectRatio})
        End Using
    End Sub

    <Fact>
    Public Sub CustomProfileLoadsBackUnderTheTypeAndIdGiven()
        ' Round-trips a profile through a custom profile file and checks that the type and ID come
        ' from the load call, not from the file.
        Dim conversion As New FFConversionSettings(ConversionEngines.FFmpeg)
        Dim sample As ProfileFormatSettings
        ' Reads the sample profile as Common, ID 1, from the test output folder.
        conversion.LoadSingleProfileSettings(ProfiledFormatType.EnumProfileFormatType.Common, 1, sample, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleProfile.xml"))
        ' GetTempFileName creates an empty file; CreateCustomProfile then writes the profile into
        ' it.
        Dim profileFile As String = Path.GetTempFileName()
        conversion.CreateCustomProfile(profileFile, sample)
        Dim loaded As ProfileFormatSettings
        ' Reloads the written file as My_Profile with ID 9; the asserts below expect exactly that
        ' type and ID back.
        conversion.LoadSingleProfileSettings(ProfiledFormatType.EnumProfileFormatType.My_Profile, 9, loaded, profileFile)
        File.Delete(profileFile)

        ' The remaining asserts sample the name, the default codec and entries from both
        ' containers to show that the content survived the write.
        Assert.Equal(ProfiledFormatType.EnumProfileFormatType.My_Profile, loaded.ProfileInfo.ProfileType)
        Assert.Equal(9, loaded.ProfileInfo.ID)
        Assert.Equal(sample.ProfileInfo.Name, loaded.ProfileInfo.Name)
        Assert.Equal(sample.DefaultContainer.DefaultVideoCodec, loaded.DefaultContainer.DefaultVideoCodec)
        Assert.Equal(sample.ContainerFormats(1).AudioCodecs(0).Channels, loaded.ContainerFormats(1).AudioCodecs(0).Channels)
        Assert.Equal(sample.ContainerFormats(0).VideoCodecs(2).VideoSize, loaded.ContainerFormats(0).VideoCodecs(2).VideoSize)
        Assert.Equal(sample.CurrentSettings.audioCodec, loaded.CurrentSettings.audioCodec)
        ' The file was deleted above, so loading it again must throw FileNotFoundException.
        Assert.Throws(Of FileNotFoundException)(Sub() conversion.LoadSingleProfileSettings(ProfiledFormatType.EnumProfileFormatType.My_Profile, 1, loaded, profileFile))
    End Sub
End Class
