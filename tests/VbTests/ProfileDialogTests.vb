Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports FFConversionSettings
Imports FFConversionSettings.ProfiledFormatType
Imports ProfileSettings

''' <summary>
''' The profile settings dialog, built and shown as the start builds it.
''' </summary>
Public Class ProfileDialogTests
    Implements IDisposable

    ''' <summary>
    ''' The sample profile every dialog test starts from, read from the test output folder.
    ''' </summary>
    Private ReadOnly SampleFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleProfile.xml")
    ''' <summary>
    ''' One FFmpeg conversion object, used both to load profiles and to write the edited ones.
    ''' </summary>
    Private ReadOnly Conversion As New FFConversionSettings(ConversionEngines.FFmpeg)
    ''' <summary>
    ''' A random folder name under the temp path; xUnit makes a new instance for each test, so each
    ''' test gets its own custom-profile folder.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Holds the dialog that Open created last; Dispose cleans up only this one, so tests that open
    ''' several dialogs dispose the earlier ones themselves.
    ''' </summary>
    Private Dialog As frmProfileSettings

    ''' <summary>
    ''' ByRef lets an edit change the very variable that Open then writes out, whether
    ''' ProfileFormatSettings is a class or a structure.
    ''' </summary>
    Private Delegate Sub ProfileEdit(ByRef profile As ProfileFormatSettings)

    ''' <summary>
    ''' Points the program's custom-profile folder at this test's folder before any dialog exists,
    ''' so saved profiles land there; the folder itself is not created here.
    ''' </summary>
    Public Sub New()
        Program.CustomProfileFolder = Folder
    End Sub

    ''' <summary>
    ''' Runs after each test: disposes the last dialog and removes the folder with everything saved
    ''' into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Dialog IsNot Nothing Then Dialog.Dispose()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Shows the dialog for the sample profile; when edit is given, it is first loaded as the given type and ID, changed by edit and written to a file.</summary>
    Private Function Open(Optional ByVal profileType As EnumProfileFormatType = EnumProfileFormatType.Common, Optional ByVal id As Integer = 1,
                          Optional ByVal edit As ProfileEdit = Nothing, Optional ByVal profileFile As String = Nothing) As frmProfileSettings
        ' Without an edit, the dialog reads the sample file directly; with one, the sample is
        ' loaded under the given type and ID, edited, and written out, and the dialog opens that
        ' file instead.
        If edit IsNot Nothing Then
            Dim profile As ProfileFormatSettings
            Conversion.LoadSingleProfileSettings(profileType, id, profile, SampleFile)
            edit(profile)
            ' Without a target file, the edited profile goes to a fresh temp file; passing a path
            ' inside Folder makes the dialog treat it as a saved custom profile.
            If profileFile Is Nothing Then profileFile = Path.GetTempFileName()
            Conversion.CreateCustomProfile(profileFile, profile)
        End If
        ' The two-argument If takes profileFile when it is set and falls back to the sample file
        ' otherwise.
        Dialog = Program.CreateDialog(If(profileFile, SampleFile))
        ' Show, not ShowDialog, so the call returns and the test can drive the controls while the
        ' form is open.
        Dialog.Show()
        Return Dialog
    End Function

    ''' <summary>
    ''' Reads a combo's items as strings; Cast throws if any item is not a String.
    ''' </summary>
    Private Shared Function Items(ByVal combo As ComboBox) As String()
        Return combo.Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' Calls a private instance handler by name on the current Dialog through reflection; a
    ''' misspelled name leaves GetMethod with Nothing and the call fails.
    ''' </summary>
    Private Sub Invoke(ByVal name As String, ByVal ParamArray args() As Object)
        GetType(frmProfileSettings).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dialog, args)
    End Sub

    ''' <summary>Runs action with a comma as the decimal separator, as a German locale has it.</summary>
    Private Shared Sub WithCommaDecimals(ByVal action As Action)
        ' Keeps the old culture and restores it in Finally, so a failing assert inside the action
        ' does not leave de-DE set for later tests.
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub OpensFilledFromTheProfile()
        ' Opening the sample unchanged must fill every list from the profile and select its
        ' defaults, with Save As... shown for a profile that is not a saved custom one.
        Dim d = Open()
        Assert.Equal("Sample MP4 and MPEG-2", d.lblProfileName.Text)
        Assert.Equal({"MP4", "MPEG-2 program stream"}, Items(d.cboContainer))
        Assert.Equal({"H.264", "MPEG-4", "Copy video"}, Items(d.cboProfileVideoCompressors))
        Assert.Equal({"23.976", "25", "29.97", "30"}, Items(d.cboProfileFrameRates))
        Assert.Equal({"320 x 240", "640 x 480", "720 x 480", "1280 x 720", "1920 x 1080", "CUSTOM"}, Items(d.cboProfileVideoDimensions))
        Assert.Equal({"AAC", "MP3"}, Items(d.cboProfileAudioCompressors))
        Assert.Equal(New Object() {"MP4", "H.264", "25", "2000", "1280 x 720", "AAC", "44100", "128"},
                     New Object() {d.cboContainer.Text, d.cboProfileVideoCompressors.Text, d.cboProfileFrameRates.Text, d.cboProfileBitRate.Text,
                                   d.cboProfileVideoDimensions.Text, d.cboProfileAudioCompressors.Text, d.cboProfileAudioFrequency.Text, d.cboProfileAudioBitRate.Text})
        Assert.True(d.rbtnStereoProfiles.Checked)
        Assert.True(d.gbxAudioSettings.Visible)
        Assert.Equal("Save As...", d.btnSaveProfile.Text)
    End Sub

    <Fact>
    Public Sub SingleContainerShowsALabelAndAProfileWithoutAudioHidesItsSection()
        ' Keeps only the second container, renumbered as ID 1, and turns audio off; with a single
        ' container, a label replaces the container combo.
        Dim d = Open(edit:=Sub(ByRef p As ProfileFormatSettings)
                               p.ContainerFormats = {p.ContainerFormats(1)}
                               p.ContainerFormats(0).ID = 1
                               p.ProfileInfo.HasAudio = False
                           End Sub)
        Assert.False(d.cboContainer.Visible)
        Assert.Equal("MPEG-2 program stream", d.lblContainerValue.Text)
        Assert.False(d.gbxAudioSettings.Visible)
        Assert.True(d.gbxVideoSettings.Visible)
    End Sub

    <Fact>
    Public Sub ContainerChangeRefillsBothSections()
        Dim d = Open()
        ' Index 1 is the MPEG-2 program stream container; its single video and audio codecs appear
        ' as labels, and its own size list and defaults replace the MP4 ones.
        d.cboContainer.SelectedIndex = 1
        Assert.Equal("MPEG-2", d.lblProfileVideoCompressorsValue.Text)
        Assert.Equal({"720 x 480", "720 x 576", "CUSTOM"}, Items(d.cboProfileVideoDimensions))
        Assert.Equal("720 x 576", d.cboProfileVideoDimensions.Text)
        Assert.Equal("MPEG-1 Layer II", d.lblProfileAudioCompressorsValue.Text)
        Assert.Equal("48000 Hz", d.lblProfileFrequencyValue.Text)
        Assert.Equal("224", d.cboProfileAudioBitRate.Text)
    End Sub

    <Fact>
    Public Sub VideoCodecChangeRefillsItsListsAndCopyDisablesTheCustomSize()
        Dim d = Open()
        ' Choosing custom dimensions enables the custom size box before the codec switches.
        d.rbtnChangeDimensions.Checked = True
        Assert.True(d.gbxCustomBox.Enabled)
        ' Index 1 is MPEG-4, which brings its own frame rates and bit rates, defaulting to 30 and
        ' 640 x 480.
        d.cboProfileVideoCompressors.SelectedIndex = 1
        Assert.Equal({"25", "30"}, Items(d.cboProfileFrameRates))
        Assert.Equal("30", d.cboProfileFrameRates.Text)
        Assert.Equal({"800", "1500"}, Items(d.cboProfileBitRate))
        Assert.Equal("640 x 480", d.cboProfileVideoDimensions.Text)
        ' Index 2 is Copy video: the frame rate becomes a fixed label, and the custom box is
        ' disabled while the dimension combo stays enabled.
        d.cboProfileVideoCompressors.SelectedIndex = 2
        Assert.Equal("25 fps", d.lblProfileFrameRateValue.Text)
        Assert.False(d.gbxCustomBox.Enabled)
        Assert.True(d.cboProfileVideoDimensions.Enabled)
    End Sub

    <Fact>
    Public Sub AudioCodecChangeRefillsItsListsAndSurroundShowsTheNote()
        Dim d = Open()
        ' Switching to MP3 brings its own frequencies and defaults: 48000, 192 and mono.
        d.cboProfileAudioCompressors.SelectedIndex = 1
        Assert.Equal({"44100", "48000"}, Items(d.cboProfileAudioFrequency))
        Assert.Equal(New Object() {"48000", "192", True}, New Object() {d.cboProfileAudioFrequency.Text, d.cboProfileAudioBitRate.Text, d.rbtnMonoProfiles.Checked})

        ' With the mpeg2audio codec, a channel combo replaces the mono and stereo buttons; only
        ' the third channel choice shows the warning note.
        Dim dvd = Open(edit:=Sub(ByRef p As ProfileFormatSettings) p.CurrentSettings.audioCodec = "mpeg2audio")
        Assert.True(dvd.cboProfileChannels.Visible)
        Assert.False(dvd.rbtnMonoProfiles.Visible)
        Assert.False(dvd.lblChannelWarningNote.Visible)
        dvd.cboProfileChannels.SelectedIndex = 2
        Assert.True(dvd.lblChannelWarningNote.Visible)
    End Sub

    <Fact>
    Public Sub DimensionsFollowPresetsTypingAndTheAspectLock()
        Dim d = Open()
        ' The dimension combo stays disabled while the source size is kept and opens once custom
        ' dimensions are chosen.
        Assert.False(d.cboProfileVideoDimensions.Enabled)
        d.rbtnChangeDimensions.Checked = True
        Assert.True(d.cboProfileVideoDimensions.Enabled)
        d.cboProfileVideoDimensions.SelectedItem = "640 x 480"
        Assert.Equal({"640", "480"}, {d.tbxProfileWidth.Text, d.tbxProfileHeight.Text})

        ' A letter is swallowed and shows the Numbers only tooltip; backspace (char 8) passes
        ' through.
        Dim letter As New KeyPressEventArgs("a"c)
        Invoke("OnDimensionKeyPress", d.tbxProfileWidth, letter)
        Assert.True(letter.Handled)
        Assert.Equal("Numbers only", d.TooltipComponent.ToolTipTitle)
        Dim backspace As New KeyPressEventArgs(ChrW(8))
        Invoke("OnDimensionKeyPress", d.tbxProfileWidth, backspace)
        Assert.False(backspace.Handled)
        d.tbxProfileWidth.Text = "1920"
        ' The box already holds four digits, so a fifth key press is refused.
        Dim fifthDigit As New KeyPressEventArgs("0"c)
        Invoke("OnDimensionKeyPress", d.tbxProfileWidth, fifthDigit)
        Assert.True(fifthDigit.Handled)
        ' When five digits get in by other means, key-up trims them back to the first four.
        d.tbxProfileWidth.Text = "19200"
        Invoke("OnDimensionKeyUp", d.tbxProfileWidth, New KeyEventArgs(Keys.D0))
        Assert.Equal("1920", d.tbxProfileWidth.Text)

        ' 100 x 50 is not kept: applying it puts 320 and 240 back in the boxes.
        d.tbxProfileWidth.Text = "100"
        d.tbxProfileHeight.Text = "50"
        Invoke("ApplyDimensionFromBoxes", d.tbxProfileWidth, EventArgs.Empty)
        Assert.Equal({"320", "240"}, {d.tbxProfileWidth.Text, d.tbxProfileHeight.Text})
        ' An empty width is filled back in from the current size, and the combo then shows the
        ' matching 320 x 240 preset.
        d.tbxProfileWidth.Text = ""
        Invoke("ApplyDimensionFromBoxes", d.tbxProfileWidth, EventArgs.Empty)
        Assert.Equal("320", d.tbxProfileWidth.Text)
        Assert.Equal("320 x 240", d.cboProfileVideoDimensions.Text)

        ' With the aspect lock on and a 320 x 240 size, typing width 800 gives 800 x 240 / 320 =
        ' 600 for the height.
        d.tbxProfileWidth.Text = "800"
        Invoke("OnDimensionKeyUp", d.tbxProfileWidth, New KeyEventArgs(Keys.D0))
        Assert.Equal("600", d.tbxProfileHeight.Text)
        ' A height cleared by hand is worked out again from the width on the next key-up.
        d.tbxProfileHeight.Text = ""
        Invoke("OnDimensionKeyUp", d.tbxProfileWidth, New KeyEventArgs(Keys.D0))
        Assert.Equal("600", d.tbxProfileHeight.Text)
        ' With the width empty, turning the lock off and on again leaves the height at 600.
        d.tbxProfileWidth.Text = ""
        d.cbxLockAspectRatio.Checked = False
        d.cbxLockAspectRatio.Checked = True
        Assert.Equal("600", d.tbxProfileHeight.Text)
        d.tbxProfileHeight.Text = "520"
        d.tbxProfileWidth.Text = "700"
        ' Under de-DE, a key-up on width 700 must leave the typed height of 520 as it is.
        WithCommaDecimals(Sub() Invoke("OnDimensionKeyUp", d.tbxProfileWidth, New KeyEventArgs(Keys.D0)))
        Assert.Equal("520", d.tbxProfileHeight.Text)
        ' 700 x 520 matches no preset, so the combo shows CUSTOM.
        Invoke("ApplyDimensionFromBoxes", d.tbxProfileWidth, EventArgs.Empty)
        Assert.Equal("CUSTOM", d.cboProfileVideoDimensions.Text)
    End Sub

    <Fact>
    Public Sub TemplateProfilesReadTheAspectCombo()
        ' A template profile takes its aspect ratio from the aspect combo: index 0 to 2 gives 4:3,
        ' 2.35 and 16:9.
        Dim d = Open(EnumProfileFormatType.frmCustomProfileTEMPLATE, 1, Sub(ByRef p As ProfileFormatSettings) p.ProfileInfo.Name = "DVD template")
        Dim ratios As New List(Of String)
        For index As Integer = 0 To 2
            d.cboProfileAspectRatio.SelectedIndex = index
            ratios.Add(d.ReadAspectRatioFromSettingsDialog())
        Next
        Assert.Equal({"4:3", "2.35", "16:9"}, ratios)

        ' For this iPod profile, the aspect combo is shown and the lock checkbox is hidden.
        Dim ipod = Open(EnumProfileFormatType.PF_APPLE_IPOD, 1, Sub(ByRef p As ProfileFormatSettings) p.ProfileInfo.Name = "Apple iPod Wide")
        Assert.True(ipod.cboProfileAspectRatio.Visible)
        Assert.False(ipod.cbxLockAspectRatio.Visible)
    End Sub

    <Fact>
    Public Sub RestoreDefaultsRefillsFromTheProfile()
        Dim d = Open()
        ' After both codecs change, Restore Defaults must bring back the sample's codecs, their
        ' defaults and keeping the source size.
        d.cboProfileVideoCompressors.SelectedIndex = 1
        d.cboProfileAudioCompressors.SelectedIndex = 1
        d.btnRestoreDefaults.PerformClick()
        Assert.Equal(New Object() {"H.264", "25", "AAC", "44100", True},
                     New Object() {d.cboProfileVideoCompressors.Text, d.cboProfileFrameRates.Text, d.cboProfileAudioCompressors.Text, d.cboProfileAudioFrequency.Text, d.rbtnKeepDimensions.Checked})
    End Sub

    <Fact>
    Public Sub HelpButtonAndF1RaiseTheTopicOfTheProfile()
        Dim topics As New List(Of String)
        ' The empty edit still forces the load-and-write path, so the file carries the DVD_Burning
        ' type and ID 2.
        Dim d = Open(EnumProfileFormatType.DVD_Burning, 2, Sub(ByRef p As ProfileFormatSettings) Return)
        AddHandler d.EventShowHelp, Sub(topic) topics.Add(topic)
        d.btnHelp.PerformClick()
        ' ProcessDialogKey is protected, so F1 is sent through reflection; both routes must raise
        ' the same help topic.
        Invoke("ProcessDialogKey", Keys.F1)
        Assert.Equal({"ProfileSettings.DS_SPF.htm", "ProfileSettings.DS_SPF.htm"}, topics)
    End Sub

    ''' <summary>Closes the next message box that opens over the dialog, and gives back its caption.</summary>
    Private Shared Function CloseMessageBox() As List(Of String)
        ' The returned list starts empty and is filled later by the timer, while the dialog's
        ' modal loop is running.
        Dim captions As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it fires while PerformClick is blocked
        ' inside a modal message box.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The save form is modal too, so it is excluded here and left
                                   ' for AnswerSaveForm; the timer stops at the first other modal
                                   ' form.
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso TypeOf f IsNot frmSaveProfile).ToArray()
                                       timer.Stop()
                                       captions.Add(box.Text)
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        Return captions
    End Function

    ''' <summary>Answers the save form, once it is open, with a profile name and OK.</summary>
    Private Shared Sub AnswerSaveForm(ByVal name As String)
        ' Must be started before the click that opens the save form, because that click does not
        ' return until the form closes.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form As frmSaveProfile In Application.OpenForms.OfType(Of frmSaveProfile)().ToArray()
                                       timer.Stop()
                                       form.tbxProfileName.Text = name
                                       form.btnOk.PerformClick()
                                   Next
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub SaveAsWritesANewCustomProfileAndTheButtonBecomesSave()
        Dim d = Open()
        d.rbtnMonoProfiles.Checked = True
        ' A directory named Blocked.xml in the profile folder makes writing that file fail, which
        ' brings up an error box.
        Directory.CreateDirectory(Path.Combine(Folder, "Blocked.xml"))
        ' Both timers are armed before the click; the error box must carry the dialog's own title.
        Dim errors As List(Of String) = CloseMessageBox()
        AnswerSaveForm("Blocked")
        d.btnSaveProfile.PerformClick()
        ' After the failed save, the button, the name and the new-profile flag must all stay as
        ' they were.
        Assert.Equal(New Object() {d.Text, "Save As...", True, "Sample MP4 and MPEG-2", False},
                     New Object() {errors.SingleOrDefault(), d.btnSaveProfile.Text, d.btnSaveProfile.Enabled, d.lblProfileName.Text, d.isNewProfileCreated})
        ' A second Save As to a free name succeeds: the file joins the custom list and the button
        ' becomes a disabled Save.
        AnswerSaveForm("Holiday")
        d.btnSaveProfile.PerformClick()
        Dim saved As String = Path.Combine(Folder, "Holiday.xml")
        Assert.Contains(saved, d.CustomProfileList)
        Assert.Equal(New Object() {"Save", False, "Holiday"}, New Object() {d.btnSaveProfile.Text, d.btnSaveProfile.Enabled, d.lblProfileName.Text})
        Dim profile As ProfileFormatSettings
        Conversion.LoadSingleProfileSettings(EnumProfileFormatType.My_Profile, 1, profile, saved)
        Assert.Equal("Holiday", profile.ProfileInfo.Name)
        Assert.Equal("H.264", profile.DefaultContainer.DefaultVideoCodec.CodecFriendlyName)

        ' The saved file is reopened through the custom folder; the mono choice must come back and
        ' stay after a switch to MP3.
        d.Dispose()
        Dim reopened = Open(profileFile:=saved)
        Assert.True(reopened.rbtnMonoProfiles.Checked)
        reopened.cboProfileAudioCompressors.SelectedIndex = 1
        Assert.Equal("MP3", reopened.cboProfileAudioCompressors.Text)
        Assert.True(reopened.rbtnMonoProfiles.Checked)
    End Sub

    <Fact>
    Public Sub SaveRewritesTheCustomProfileAndReloadsIt()
        ' The folder is created first, because the edited profile is written straight into it
        ' rather than through the save form.
        Directory.CreateDirectory(Folder)
        Dim saved As String = Path.Combine(Folder, "Holiday.xml")
        Dim d = Open(edit:=Sub(ByRef p As ProfileFormatSettings) p.ProfileInfo.Name = "Holiday", profileFile:=saved)
        ' A file inside the custom folder opens in Save mode, disabled until something is edited.
        Assert.Equal(New Object() {"Save", False}, New Object() {d.btnSaveProfile.Text, d.btnSaveProfile.Enabled})
        d.cbxLockAspectRatio.Checked = False
        d.rbtnMonoProfiles.Checked = True
        Assert.True(d.btnSaveProfile.Enabled)
        ' Save must write the mono channel both to the file and to the dialog's in-memory profile,
        ' then disable itself again.
        d.btnSaveProfile.PerformClick()
        Dim profile As ProfileFormatSettings
        Conversion.LoadSingleProfileSettings(EnumProfileFormatType.My_Profile, 1, profile, saved)
        Assert.Equal(1, profile.ContainerFormats(0).DefaultAudioCodec.Channels)
        Assert.Equal(1, d.CurrentProfileSettings.ContainerFormats(0).DefaultAudioCodec.Channels)
        Assert.Equal(New Object() {"Holiday", False}, New Object() {d.lblProfileName.Text, d.btnSaveProfile.Enabled})

        d.Dispose()

        ' Save As first creates Trip.xml; the lock toggle counts as an edit, so the second click
        ' saves over Trip.xml without asking for a name.
        Dim trip = Open()
        AnswerSaveForm("Trip")
        trip.btnSaveProfile.PerformClick()
        trip.cbxLockAspectRatio.Checked = False
        trip.cbxLockAspectRatio.Checked = True
        trip.btnSaveProfile.PerformClick()
        Conversion.LoadSingleProfileSettings(EnumProfileFormatType.My_Profile, 1, profile, Path.Combine(Folder, "Trip.xml"))
        Assert.Equal({"Trip", "Trip"}, {profile.ProfileInfo.Name, trip.lblProfileName.Text})
    End Sub

    <Fact>
    Public Sub OkRecordsTheChosenSettingsAndCancelRecordsNothing()
        ' OK records the selected container, codec, frame rate, size and channels in profSettings;
        ' the frame rate is stored as a Decimal, here 30D.
        Dim d = Open()
        d.cboProfileVideoCompressors.SelectedIndex = 1
        d.btnOk.PerformClick()
        Assert.Equal(New Object() {EnumProfileFormatType.Common, 1, 1, "MP4", "MPEG-4", "mpeg4", 30D, "640 x 480", "AAC", 2, True},
                     New Object() {d.profSettings.SelectedDeviceType, d.profSettings.ProfileID, d.profSettings.ContainerID, d.profSettings.CurrentSettings.containerName,
                                   d.profSettings.CurrentSettings.videoCodecName, d.profSettings.CurrentSettings.videoCodec, d.profSettings.CurrentSettings.frameRate,
                                   d.profSettings.CurrentSettings.videoSize, d.profSettings.CurrentSettings.audioCodecName, d.profSettings.CurrentSettings.channels,
                                   d.profSettings.Dimensions.isKeepSource})
        d.Dispose()

        Dim cancelled = Open()
        ' Cancel hides the dialog and leaves CurrentSettings as Nothing.
        cancelled.btnCancel.PerformClick()
        Assert.False(cancelled.Visible)
        Assert.Null(cancelled.profSettings.CurrentSettings)
    End Sub

    <Fact>
    Public Sub SettingsRecordedAtOkComeBackWhenTheProfileOpensAgain()
        Dim d = Open()
        d.cboProfileVideoCompressors.SelectedIndex = 1
        d.rbtnMonoProfiles.Checked = True
        d.rbtnChangeDimensions.Checked = True
        d.cboProfileVideoDimensions.SelectedItem = "320 x 240"
        d.btnOk.PerformClick()
        ' SaveLastProfile stores the choices made at OK, and the next Open of the same profile
        ' must show them again.
        Program.SaveLastProfile(d.profSettings)
        d.Dispose()

        Dim again = Open()
        Assert.Equal(New Object() {"MPEG-4", "30", True, True, "320 x 240"},
                     New Object() {again.cboProfileVideoCompressors.Text, again.cboProfileFrameRates.Text, again.rbtnMonoProfiles.Checked,
                                   again.rbtnChangeDimensions.Checked, again.cboProfileVideoDimensions.Text})
        again.Dispose()

        ' A different profile ID does not pick up those choices and opens with its own H.264
        ' default.
        Dim other = Open(EnumProfileFormatType.Common, 5, Sub(ByRef p As ProfileFormatSettings) Return)
        Assert.Equal("H.264", other.cboProfileVideoCompressors.Text)
        other.Dispose()

        ' Under de-DE, 29.97 must come back as 29.97 and not be lost to the comma decimal
        ' separator.
        WithCommaDecimals(Sub()
                              Dim rate = Open()
                              rate.cboProfileVideoCompressors.SelectedIndex = 0
                              rate.cboProfileFrameRates.SelectedItem = "29.97"
                              rate.btnOk.PerformClick()
                              Program.SaveLastProfile(rate.profSettings)
                              rate.Dispose()
                              Assert.Equal("29.97", Open().cboProfileFrameRates.Text)
                          End Sub)
    End Sub

    <Fact>
    Public Sub AnEditMarksTheProfileNameAsModified()
        Dim d = Open()
        ' Choosing mono alone leaves the plain name; after the lock and channel changes, the name
        ' gains (modified) and the save button is enabled.
        d.rbtnMonoProfiles.Checked = True
        Assert.Equal("Sample MP4 and MPEG-2", d.lblProfileName.Text)
        d.cbxLockAspectRatio.Checked = False
        d.rbtnStereoProfiles.Checked = True
        Assert.Equal("Sample MP4 and MPEG-2 (modified)", d.lblProfileName.Text)
        Assert.True(d.btnSaveProfile.Enabled)
    End Sub
End Class
