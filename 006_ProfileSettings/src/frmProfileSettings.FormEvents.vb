' Handles the events of the profile settings dialog. On load, it scales the window by a measured
' DPI factor, sets the save button's mode and fills the controls. Changing the video compressor
' rebuilds the frame rate, bit rate and dimension lists from CurrentFormatSettings. Saving runs
' ReadSettingsFromUI and writes EditedFormatSettings to CustomProfilePath through an
' FFConversionSettings instance that is created on first use. The save either creates a new
' profile named in frmSaveProfile or overwrites the one already saved. The flags
' isNewProfileCreated and atleastOneProfileCreated carry the save outcome to the OK handler, which
' records the profile type and path in lastSelectedProfile.
Imports System.IO
Imports FFConversionSettings
Imports FFConversionSettings.ProfiledFormatType
Imports System.Text.RegularExpressions
Partial Public Class frmProfileSettings
    Inherits System.Windows.Forms.Form

#Region "Public Variables for the Form"

    ' to hold the Profile Formatsettings for the selected profile

    'holds the custom profile's Full name

    Private MessageBoxDialog As CustomMessageDialog.CustomMessageBox
    ''' <summary>
    ''' Set to True only after a Save As writes a profile without error. After that, Save mode keeps
    ''' the edited profile's name and description, and OK records My_Profile as the selected device
    ''' type.
    ''' </summary>
    Public atleastOneProfileCreated As Boolean

    ' Holds the same values displayed on the form at any point of time. Once the user
    ' changes a value on the page, this settings instance holds the same

#End Region

#Region "WndProc Millenium bug"

    ''' <summary>
    ''' Reports the message in HandledWindowMessage as handled. Its result is set to 1 and the base
    ''' class never sees it. Every other message passes through unchanged.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = HandledWindowMessage Then
            m.Result = New IntPtr(1)
            Return
        End If
        MyBase.WndProc(m)
    End Sub
#End Region

#Region " Helper Methods specific to the form"

    ''' <summary>
    ''' Force the form to show the help
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowHelp()
        ' Each branch below assigns a topic name, except where an ID matches no case. The chosen
        ' name is passed out through EventShowHelp.
        Dim strHelp As String = String.Empty

        With CurrentFormatSettings.ProfileInfo
            Select Case .ProfileType
                Case EnumProfileFormatType.Common
                    strHelp = "ProfileSettings.FFC_Profile_Settings.htm"
                Case EnumProfileFormatType.Uncompressed
                    strHelp = "ProfileSettings.Uncompressed.htm"
                Case EnumProfileFormatType.DVD_Burning
                    With CurrentFormatSettings.ProfileInfo
                        ' DVD burning profiles share one type, so IDs 1 to 4 pick different
                        ' topics.
                        Select Case .ID
                            Case 1
                                strHelp = "ProfileSettings.DvdBurningPalNtsc.htm"
                            Case 2
                                strHelp = "ProfileSettings.DS_SPF.htm"
                            Case 3
                                strHelp = "ProfileSettings.DS_FIF.htm"
                            Case 4
                                strHelp = "ProfileSettings.DS_Ntsc_Only.htm"
                        End Select
                    End With
                Case EnumProfileFormatType.YouTBE
                    strHelp = "ProfileSettings.YouTubeDailymotionvevo.htm"
                Case EnumProfileFormatType.iPodAndPSP
                    strHelp = "ProfileSettings.IpodandPSP.htm"
                Case EnumProfileFormatType.Flash_Formats
                    With CurrentFormatSettings.ProfileInfo
                        ' Flash profiles with ID 7 or 8 share one topic, and every other Flash ID
                        ' gets the general Flash page.
                        If .ID = 7 Or .ID = 8 Then
                            strHelp = "ProfileSettings.FLV_H264_H264_MOV.htm"
                        Else
                            strHelp = "ProfileSettings.Flash_Formats.htm"
                        End If
                    End With
                Case EnumProfileFormatType.Windows_Media
                    strHelp = "ProfileSettings.WindowsMediaLandscapePortraitandLowBandwidthProfiles.htm"
                Case EnumProfileFormatType.Flip_Video
                    strHelp = "ProfileSettings.FlipVideoProfiles.htm"
                Case EnumProfileFormatType.My_Profile
                    strHelp = "Help.CustomProfileAddProfiles.htm"
                Case EnumProfileFormatType.DV_and_DVCPRO
                    strHelp = "ProfileSettings.DVCPROHD.htm"
                Case EnumProfileFormatType.HDV_Camcorder
                    strHelp = "ProfileSettings.HDV.htm"
                Case EnumProfileFormatType.Video_Editing_Professional
                    With CurrentFormatSettings.ProfileInfo
                        ' ID 2 gets the ProRes topic, and every ID other than 1 and 2 gets the
                        ' utvideo topic.
                        Select Case .ID
                            Case 1
                            Case 2
                                strHelp = "ProfileSettings.ProRes422.htm"
                            Case Else
                                strHelp = "ProfileSettings.FFUtvideoProfile.htm"
                        End Select
                    End With
                Case EnumProfileFormatType.Web_Publishing
                    strHelp = "ProfileSettings.WebAudio.htm"
                Case EnumProfileFormatType.HTML5_Video
                    strHelp = "ProfileSettings.HTML5_Video.htm"
                Case Else
                    strHelp = "ProfileSettings.HtmlH.6264.htm"
            End Select
        End With

        ' The event carries only the topic name, and handlers outside this form open it.
        RaiseEvent EventShowHelp(strHelp)

    End Sub

    ''' <summary>
    ''' Measures the scale factor as the ratio of lblDpiCheck's runtime size to 200. For example, a
    ''' label 250 wide gives an X factor of 1.25, which the load handler applies to 490 for a width
    ''' of about 612.
    ''' </summary>
    Private Sub ComputeDpiScale()

        Try
            gbl_ScaleXFactor = lblDpiCheck.Width / 200
            gbl_ScaleYFactor = lblDpiCheck.Height / 200
            ' A zero width or height would shrink the form to nothing, so both factors fall back
            ' to 1. An exception while reading the label falls back to 1 as well.
            If gbl_ScaleXFactor = 0 Or gbl_ScaleYFactor = 0 Then
                gbl_ScaleXFactor = 1
                gbl_ScaleYFactor = 1
            End If
        Catch ex As Exception
            gbl_ScaleXFactor = 1
            gbl_ScaleYFactor = 1
        End Try
    End Sub

    Private Sub AddCustomProfile(ByVal strItem As String)
        ' Nothing is added when the list has not been created. The count is then refreshed from
        ' CustomProfileEntries, not from the list just changed.
        If Not IsNothing(CustomProfileList) Then
            CustomProfileList.Add(strItem)
            _customProfileCount = CustomProfileEntries.Count
        End If
    End Sub
#End Region

#Region "Form Load Event"


    Private Sub OnFormLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The DPI factors must exist before the size is set below. The size is computed once here
        ' and is not recomputed on resize.
        IsInitializing = False
        ComputeDpiScale()

        'Since the required window size probably won't change at runtime, I'm calculating the dimensions
        'at once and not doing it in resize events etc.

        Me.Width = 490 * gbl_ScaleXFactor
        ' The product is a Double assigned to an Integer property, so it is rounded to whole
        ' pixels.
        Me.Height = 577 * gbl_ScaleYFactor

        Me.StartPosition = FormStartPosition.CenterParent

        ' A loaded custom profile opens in Save mode with the button disabled. Every built-in
        ' profile opens in Save As mode with it enabled. The button's caption is later compared to
        ' choose the path in OnSaveProfileClick.
        If Me.CurrentFormatSettings.ProfileInfo.ProfileType = EnumProfileFormatType.My_Profile Then
            Me.btnSaveProfile.Text = ButtonCaptions.CaptionTexts.CustomProfileSave()
            Me.btnSaveProfile.Enabled = False
        Else
            Me.btnSaveProfile.Text = ButtonCaptions.CaptionTexts.CustomProfileSaveAs()
            Me.btnSaveProfile.Enabled = True
        End If

        'Fill the UI with the data
        FillFrmProfileSettingUI()

        'Check if there are any stucture stored in previous session and initialize
        CheckForPreviousSettings()

    End Sub

#End Region

#Region "SaveAs Button Event Handler"


    ''' <summary>
    ''' The button's current caption picks the mode. Save overwrites the custom profile file at
    ''' CustomProfilePath. Save As asks for a name through frmSaveProfile and then writes a new
    ''' profile.
    ''' </summary>
    Private Sub OnSaveProfileClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveProfile.Click

        If btnSaveProfile.Text.Equals(ButtonCaptions.CaptionTexts.CustomProfileSave()) Then
            ' This reads the edited profile info before ReadSettingsFromUI runs, so the name and
            ' description can be reused after it.
            Dim editedInfo As ProfileInformation = EditedFormatSettings.ProfileInfo
            ReadSettingsFromUI()
            ' Before any Save As has succeeded, the loaded custom profile's own name and
            ' description are kept.
            If atleastOneProfileCreated Then
                Me.EditedFormatSettings.ProfileInfo = BuildProfileInfo(editedInfo.Name, editedInfo.FormatDesc)
            Else
                Me.EditedFormatSettings.ProfileInfo = BuildProfileInfo(Me.CurrentFormatSettings.ProfileInfo.Name, Me.CurrentFormatSettings.ProfileInfo.FormatDesc)
            End If
            If IsNothing(ConversionSettings) Then
                ConversionSettings = New FFConversionSettings(FFConversionSettings.ConversionEngines.FFmpeg)
            End If
            ' The old file is deleted before CreateCustomProfile writes the new settings to the
            ' same path.
            If File.Exists(CustomProfilePath) Then
                File.Delete(CustomProfilePath)
            End If
            ConversionSettings.CreateCustomProfile(CustomProfilePath, EditedFormatSettings)
            ' The saved file is read back into CurrentFormatSettings as My_Profile with ID 1, so
            ' the label shows the name stored in the file.
            ConversionSettings.LoadSingleProfileSettings(EnumProfileFormatType.My_Profile, 1, Me.CurrentFormatSettings, CustomProfilePath)
            Me.lblProfileName.Text = Me.CurrentFormatSettings.ProfileInfo.Name
            btnSaveProfile.Enabled = False
        Else
            Dim saveProfileForm As New frmSaveProfile(Me)
            MessageBoxDialog = New CustomMessageDialog.CustomMessageBox
            MessageBoxDialog.StartPosition = FormStartPosition.CenterParent
            ' The flag is reset before the dialog opens, because this form is handed to
            ' frmSaveProfile and the flag is read only after the dialog closes. Without the reset,
            ' a True left from an earlier save would trigger a write that the dialog never
            ' confirmed.
            isNewProfileCreated = False
            saveProfileForm.ShowDialog()

            If isNewProfileCreated Then
                ReadSettingsFromUI()

                If Not Directory.Exists(CustomProfileDirectory) Then
                    Directory.CreateDirectory(CustomProfileDirectory)
                End If
                'Now save the Information
                Me.EditedFormatSettings.ProfileInfo = BuildProfileInfo(saveProfileForm.tbxProfileName.Text, saveProfileForm.tbxProfileDescription.Text)
                ' The new profile is written to CustomProfilePath, the same path that Save mode
                ' later deletes and rewrites.
                Dim customProfileFile As String = CustomProfilePath
                ' If creating the profile throws, the error is shown, the button stays in Save As
                ' mode and the profile does not count as created.
                Try
                    If IsNothing(ConversionSettings) Then
                        ConversionSettings = New FFConversionSettings(FFConversionSettings.ConversionEngines.FFmpeg)
                    End If
                    ConversionSettings.CreateCustomProfile(customProfileFile, Me.EditedFormatSettings)
                    AddCustomProfile(customProfileFile)
                    ' On success, the button switches to Save mode, so later clicks overwrite this
                    ' profile instead of asking for a new name.
                    btnSaveProfile.Text = ButtonCaptions.CaptionTexts.CustomProfileSave()
                    btnSaveProfile.Enabled = False
                    Me.lblProfileName.Text = Me.NewProfileName
                    Me.GetTooltipComponent().SetToolTip(Me.lblProfileName, Me.NewProfileName)
                    isNewProfileCreated = True
                    atleastOneProfileCreated = True
                Catch ex As Exception
                    isNewProfileCreated = False
                    MessageBoxDialog.ShowDialog(ex.Message, Me.Text, Me, MessageBoxIcon.Error, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
                End Try
            Else
                saveProfileForm.tbxProfileName.Focus()
            End If
            ' The dialog is disposed on both branches, after its text boxes have been read.
            saveProfileForm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Returns the profile info to store, starting from the edited info. FormatName always comes
    ''' from the loaded profile and ID is always forced to 1. Any exception returns Nothing, for
    ''' example a container index of -1 when no container is selected.
    ''' </summary>
    Private Function BuildProfileInfo(ByVal ProfileName As String, ByVal ProfileDescription As String) As FFConversionSettings.ProfileInformation
        Try
            Dim UIContainerIndex As Int32 = Me.cboContainer.SelectedIndex
            ' This starts from the edited profile info. When that info has no FormatDesc yet, the
            ' loaded profile's info is used instead.
            Dim profileInfo As ProfileInformation = Me.EditedFormatSettings.ProfileInfo
            If IsNothing(profileInfo.FormatDesc) Then
                profileInfo = Me.CurrentFormatSettings.ProfileInfo
            End If

            ' With no description given, one is composed from the selected container's default
            ' codecs. For example, name "Custom A", size 640x480, 25 fps, 44100 Hz and 128 kbps
            ' give "Custom A, 640x480,25 fps, 44100 Hz,128 kbps".
            If String.IsNullOrEmpty(ProfileDescription) Then

                If Me.EditedFormatSettings.ProfileInfo.HasVideo And Me.EditedFormatSettings.ProfileInfo.HasAudio Then
                    If Me.EditedFormatSettings.ProfileInfo.Name.StartsWith("Custom") Then
                        profileInfo.Description(0) = Me.EditedFormatSettings.ProfileInfo.Name & ", " & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.VideoSize & "," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.FrameRate & " fps"
                        profileInfo.Description(0) = profileInfo.Description(0) & ", " & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultAudioCodec.SamplingRate & " Hz," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultAudioCodec.BitRate & " kbps"
                    Else
                        profileInfo.Description(0) = "Profile Description" & Me.EditedFormatSettings.ProfileInfo.Name & ", " & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.VideoSize & "," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.FrameRate & " fps"
                        profileInfo.Description(0) = profileInfo.Description(0) & ", " & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultAudioCodec.SamplingRate & " Hz," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultAudioCodec.BitRate & " kbps"

                    End If
                ElseIf Me.EditedFormatSettings.ProfileInfo.HasVideo Then
                    ' A video-only profile gets the extension, size and frame rate, with no units.
                    ' An audio-only profile keeps its previous Description(0), which is then
                    ' copied to FormatDesc.
                    profileInfo.Description(0) = "Profile Description" & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).Extension & "," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.VideoSize & "," & Me.EditedFormatSettings.ContainerFormats(UIContainerIndex).DefaultVideoCodec.FrameRate
                End If
                profileInfo.FormatDesc = profileInfo.Description(0)
            Else
                profileInfo.Description(0) = ProfileDescription
                profileInfo.FormatDesc = ProfileDescription
            End If
            profileInfo.FormatName = Me.CurrentFormatSettings.ProfileInfo.FormatName
            profileInfo.Name = ProfileName
            profileInfo.ID = 1
            Return profileInfo

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when DvdDimensionText is exactly 720x480 or 720x576. The anchors reject
    ''' text such as 720x4800 or " 720x480". An empty or Nothing value returns False.
    ''' </summary>
    Public Function IsValidDvdDimensionGiven() As Boolean
        Dim regexResolution As Regex = New Regex("^720x480$|^720x576$")
        If Not String.IsNullOrEmpty(DvdDimensionText) Then
            If regexResolution.IsMatch(DvdDimensionText) Then
                Return True
            End If
        Else
            Return False
        End If
        Return False
    End Function

#End Region


#Region "Ok Button Event Handler"

    ''' <summary>
    ''' The second If sets SelectedDeviceType after the first, so only atleastOneProfileCreated
    ''' decides whether My_Profile is recorded. isNewProfileCreated alone only swaps
    ''' CurrentFormatSettings for the edited settings.
    ''' </summary>
    Private Sub OnOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If isNewProfileCreated OrElse atleastOneProfileCreated Then
            CurrentFormatSettings = EditedFormatSettings
            lastSelectedProfile.SelectedDeviceType = EnumProfileFormatType.My_Profile
            lastSelectedProfile.CustomProfileFullName = CustomProfilePath
        Else
            lastSelectedProfile.SelectedDeviceType = CurrentFormatSettings.ProfileInfo.ProfileType
        End If

        If atleastOneProfileCreated Then
            lastSelectedProfile.SelectedDeviceType = EnumProfileFormatType.My_Profile
            lastSelectedProfile.CustomProfileFullName = CustomProfilePath
        Else
            lastSelectedProfile.SelectedDeviceType = CurrentFormatSettings.ProfileInfo.ProfileType
        End If
        isNewProfileCreated = False
        ' The custom profile path is recorded in every case before SaveChangedProfileSetting
        ' persists the selection.
        lastSelectedProfile.CustomProfileFullName = CustomProfilePath
        SaveChangedProfileSetting()

    End Sub

#End Region

#Region " Cancel Button Event Handler"


    Private Sub OnCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The aspect ratio combo box is removed only when it is visible, before the form closes.
        If cboProfileAspectRatio.Visible Then
            RemoveAspectRatioCombobox()
        End If
        Me.Close()
    End Sub
#End Region

#Region "cboProfileVideoCompressors Event Handler"


    ''' <summary>
    ''' Rebuilds the frame rate, bit rate and dimension choices for the selected container and
    ''' codec, then selects each codec's default value by its string form.
    ''' </summary>
    Private Sub OnVideoCompressorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboProfileVideoCompressors.SelectedIndexChanged

        Dim videoCodecsIndex As Int32 = Me.cboProfileVideoCompressors.SelectedIndex
        Dim containerIndex As Int32 = Me.cboContainer.SelectedIndex

        ' A negative index occurs when either list has no selection, for example while a list is
        ' being cleared and refilled. In that case nothing is rebuilt.
        If videoCodecsIndex < 0 Or containerIndex < 0 Then
            Return
        End If

        ' Remove all frame rates in drop down list
        Me.cboProfileFrameRates.Items.Clear()

        'If the current Format selected has only one video codec frame rate
        'then I'm further checking if it has got only one framerate.
        If Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).FrameRate.Length = 1 Then
            ' A single frame rate is shown as a fixed label with " fps" appended, and the combo
            ' box is hidden. The combo box is still filled so it has a selected value.
            Me.cboProfileFrameRates.Visible = False
            Me.lblProfileFrameRateValue.Visible = True
            Me.lblProfileFrameRateUnit.Visible = False
            Me.lblProfileFrameRateValue.Text = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).FrameRate(0).ToString() + " fps"
        Else
            Me.cboProfileFrameRates.Visible = True
            Me.lblProfileFrameRateValue.Visible = False
            Me.lblProfileFrameRateUnit.Visible = True
        End If

        'Add List of Supported Framerates to cboProfileFrameRates
        For i As Int32 = 0 To Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).FrameRate.Length - 1
            Me.cboProfileFrameRates.Items.Add(Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).FrameRate(i).ToString)
        Next

        Me.cboProfileFrameRates.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).DefaultVideoCodecSettings.FrameRate.ToString()
        ' The default is matched by its text. When it is not among the listed rates, the first
        ' rate is selected.
        If IsNothing(Me.cboProfileFrameRates.SelectedItem) Then
            Me.cboProfileFrameRates.SelectedIndex = 0
        End If

        ' Remove all bit rates in drop down list
        Me.cboProfileBitRate.Items.Clear()
        If Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).BitRate.Length = 1 Then
            Me.cboProfileBitRate.Visible = False
            Me.lblProfileBitrateValue.Visible = True
            Me.lblProfileBitrateUnit.Visible = False
            ' Bit rates follow the same rule: a single value is shown as a label with " kbps", and
            ' several values are shown in the combo box.
            Me.lblProfileBitrateValue.Text = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).BitRate(0).ToString() + " kbps"
        Else
            Me.cboProfileBitRate.Visible = True
            Me.lblProfileBitrateValue.Visible = False
            Me.lblProfileBitrateUnit.Visible = True
        End If

        'Add List of Supported Bitrate to cboProfileBitRate
        For i As Int32 = 0 To Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).BitRate.Length - 1
            Me.cboProfileBitRate.Items.Add(Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).BitRate(i).ToString)
        Next

        Me.cboProfileBitRate.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).DefaultVideoCodecSettings.BitRate.ToString()
        If IsNothing(Me.cboProfileBitRate.SelectedItem) Then
            Me.cboProfileBitRate.SelectedIndex = 0
        End If

        ' Remove all dimensions in drop down list
        Me.cboProfileVideoDimensions.Items.Clear()

        ' The codec's own VideoSize array is sorted in place, so the settings keep the
        ' DimensionComparer order after this handler.
        Array.Sort(Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).VideoSize, New DimensionComparer())

        'Add List of Supported video dimensions to cboProfileVideoDimensions
        For i As Int32 = 0 To Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).VideoSize.Length - 1
            Me.cboProfileVideoDimensions.Items.Add(Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).VideoSize(i).ToString)
        Next
        Dim currentProfileName As String = Me.CurrentFormatSettings.ProfileInfo.Name
        ' For Flash format profiles whose names contain none of these disc labels, and only while
        ' the form is visible, a valid DVD size in DvdDimensionText overrides the codec's default
        ' dimension.
        If (Me.CurrentFormatSettings.ProfileInfo.ProfileType = EnumProfileFormatType.Flash_Formats) And _
        Not (currentProfileName.Contains("DVD-ROM") Or currentProfileName.Contains("VCD") Or _
        currentProfileName.Contains("SVCD") Or currentProfileName.Contains("DVD-RAM")) And Me.Visible Then
            If IsValidDvdDimensionGiven() Then
                If cboProfileVideoDimensions.Items.Contains(DvdDimensionText) Then
                    cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.IndexOf(DvdDimensionText)
                Else
                    ' A DVD size missing from the list is inserted, and the list is re-sorted
                    ' before its new position is looked up.
                    cboProfileVideoDimensions.Items.Insert(0, DvdDimensionText)
                    SortDimensionsCombobox()
                    cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.IndexOf(DvdDimensionText)
                End If
            Else
                Me.cboProfileVideoDimensions.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).DefaultVideoCodecSettings.VideoSize.ToString()
                If IsNothing(Me.cboProfileVideoDimensions.SelectedItem) Then
                    Me.cboProfileVideoDimensions.SelectedIndex = 0
                End If
            End If
        Else
            Me.cboProfileVideoDimensions.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(videoCodecsIndex).DefaultVideoCodecSettings.VideoSize.ToString()
            If IsNothing(Me.cboProfileVideoDimensions.SelectedItem) Then
                Me.cboProfileVideoDimensions.SelectedIndex = 0
            End If
            IsValidDvdDimensionGiven()
        End If

        ' For the copy codec, the custom dimension box is disabled even when changing dimensions
        ' is chosen, and only the preset list stays enabled.
        If Me.CurrentFormatSettings.ContainerFormats(Me.cboContainer.SelectedIndex).VideoCodecs(Me.cboProfileVideoCompressors.SelectedIndex).CodecName.Equals("copy") Then
            If Me.rbtnChangeDimensions.Checked Then
                Me.gbxCustomBox.Enabled = False
                Me.cboProfileVideoDimensions.Enabled = True
            End If
        Else
            If Me.rbtnChangeDimensions.Checked Then
                Me.gbxCustomBox.Enabled = True
                Me.cboProfileVideoDimensions.Enabled = True
                Me.lblProfileVideoDimension.Enabled = True
                Me.cbxLockAspectRatio.Enabled = True
            End If

        End If

        ' The aspect ratio is reset to its first entry, and the form is marked as changed after
        ' every compressor switch.
        Me.cboProfileAspectRatio.SelectedIndex = 0
        IsSettingsChanged = True

    End Sub
#End Region

End Class
