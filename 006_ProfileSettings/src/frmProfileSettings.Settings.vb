' Moves a media profile's settings between this form's controls and the format settings objects,
' in both directions. One path reads the visible video and audio controls into codec defaults and
' EditedFormatSettings. Another parses the same controls into a new CurrentSetting and Dimensions
' pair and keeps it in CurrentFormatSettings, lastSelectedProfile and profSettings. A third pushes
' a stored lastSelectedProfile back into the controls when it belongs to the same profile. The
' size list is kept ordered with DimensionComparer, and each public method swallows any exception,
' so a failure partway leaves the earlier assignments in place.
Imports PersistenceSettings.PersistenceSettings
Imports System.IO
Imports System.Globalization
Imports FFConversionSettings
Partial Public Class frmProfileSettings
    Inherits Form

    ''' <summary>
    ''' After SaveChangedProfileSetting completes, this holds the same value as lastSelectedProfile.
    ''' </summary>
    Public profSettings As PersistenceSettings.PersistenceSettings.ProfileSettings
    ''' <summary>
    ''' This is not reset between calls to ReadSettingsFromUI. Any member that the current call does
    ''' not assign keeps its value from the previous call, for example Channels when no channel
    ''' option matches.
    ''' </summary>
    Private _videoCodecSettings As DefaultVideoCodec
    Private _audioCodecSettings As DefaultAudioCodec
    ''' <summary>
    ''' Copies the control values into EditedFormatSettings for the container picked in
    ''' cboContainer. The video part runs only when the video group box is visible, and the audio
    ''' part only when the audio group box is visible. The profile type is marked custom at the end.
    ''' </summary>
    Public Sub ReadSettingsFromUI()
        Try
            Dim containerIndex As Integer

            Dim newProfileInfo As ProfileInformation

            Dim currSetting As New CurrentSetting


            'Replace default container with the new selected one
            containerIndex = cboContainer.SelectedIndex

            ' newProfileInfo starts from the current profile info and is written back to
            ' EditedFormatSettings only at the end of the method, after HasVideo, HasAudio and
            ' ProfileType are set.
            newProfileInfo = CurrentFormatSettings.ProfileInfo
            EditedFormatSettings = CurrentFormatSettings

            ' The container ID is one-based while the combobox index is zero-based, so the first
            ' container (index 0) gets ID 1. SaveChangedProfileSetting applies the same +1 when it
            ' fills ContainerID.
            newProfileInfo.DefaultContainerID = containerIndex + 1

            If gbxVideoSettings.Visible = True Then

                newProfileInfo.HasVideo = True

                _videoCodecSettings.CodecFriendlyName = cboProfileVideoCompressors.Text
                ' This text value is provisional. The loop further down replaces CodecName with
                ' the real codec name when a codec's friendly name matches the text.
                _videoCodecSettings.CodecName = cboProfileVideoCompressors.Text

                _videoCodecSettings.BitRate = cboProfileBitRate.Text
                _videoCodecSettings.FrameRate = cboProfileFrameRates.Text
                ' The aspect ratio comes from the dialog only for the template profiles handled in
                ' ReadAspectRatioFromSettingsDialog. For other profiles it is the value already
                ' stored in the settings.
                _videoCodecSettings.AspectRatio = ReadAspectRatioFromSettingsDialog()

                ' When the custom entry is chosen, the size is built from the width and height
                ' text boxes rather than from the combobox text.
                If cboProfileVideoDimensions.Text.Equals(_customVideoDimensions) Then

                    _videoCodecSettings.VideoSize = tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text

                    ' "CUSTOM" is the last item, so inserting at Count - 1 keeps it last. With
                    ' width 720 and height 480 the new item is "720 x 480".
                    cboProfileVideoDimensions.Items.Insert(cboProfileVideoDimensions.Items.Count - 1, tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text)
                    ' Selecting the new item makes cboProfileVideoDimensions.Text the custom size,
                    ' so the existence check below looks for "720 x 480" and not for the custom
                    ' entry.
                    cboProfileVideoDimensions.SelectedItem = (tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text)

                Else

                    _videoCodecSettings.VideoSize = cboProfileVideoDimensions.Text

                End If
                Dim i As Integer
                Dim sizeExists As Boolean = False


                ' Scans the size list of the selected codec in the selected container for the
                ' displayed size. The loop stops at the first match.
                For i = 0 To EditedFormatSettings.ContainerFormats(containerIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).VideoSize.Length - 1
                    If EditedFormatSettings.ContainerFormats(containerIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).VideoSize(i).Equals(cboProfileVideoDimensions.Text) Then
                        sizeExists = True
                        Exit For
                    End If
                Next
                If sizeExists = False Then
                    ' VB array bounds are upper bounds, so Count - 1 gives exactly one slot per
                    ' combobox item.
                    Dim SizesArray(cboProfileVideoDimensions.Items.Count - 1) As String
                    Dim j As Integer

                    For j = 0 To cboProfileVideoDimensions.Items.Count - 1
                        SizesArray(j) = CStr(cboProfileVideoDimensions.Items.Item(j))

                    Next
                    ' The sorted copy of every listed size, the new one included, replaces the
                    ' codec's size list. Only sizes that were not stored yet trigger this.
                    Array.Sort(SizesArray, New DimensionComparer)

                    CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).VideoSize = SizesArray
                End If
                EditedFormatSettings.ContainerFormats(containerIndex).VideoCodecs = CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs

                Dim k As Integer
                ' There is no Exit For here. If several codecs share the friendly name, the last
                ' match sets CodecName. If none match, CodecName keeps the combobox text from
                ' earlier.
                For k = 0 To CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs.Length - 1
                    If CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(k).CodecFriendlyName = cboProfileVideoCompressors.Text Then
                        _videoCodecSettings.CodecName = CurrentFormatSettings.ContainerFormats(containerIndex).VideoCodecs(k).CodecName
                    End If
                Next

                ' The same codec defaults are stored twice: as the container's default video codec
                ' and as the default settings of the codec at the selected index.
                EditedFormatSettings.ContainerFormats(containerIndex).DefaultVideoCodec = _videoCodecSettings


                EditedFormatSettings.ContainerFormats(containerIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).DefaultVideoCodecSettings = _videoCodecSettings

                ' These two flags reach EditedFormatSettings.CurrentSettings only through this
                ' video branch. SaveChangedProfileSetting later copies them from
                ' CurrentFormatSettings.CurrentSettings.
                If rbtnChangeDimensions.Checked = True Then
                    currSetting.isChangeDimensions = True
                Else
                    currSetting.isChangeDimensions = False
                End If

                If cbxLockAspectRatio.Checked = True Then
                    currSetting.isLockAspectRatio = True
                Else
                    currSetting.isLockAspectRatio = False
                End If

                EditedFormatSettings.CurrentSettings = currSetting

            End If

            If gbxAudioSettings.Visible = True Then

                newProfileInfo.HasAudio = True

                _audioCodecSettings.CodecFriendlyName = cboProfileAudioCompressors.Text
                _audioCodecSettings.BitRate = cboProfileAudioBitRate.Text
                _audioCodecSettings.SamplingRate = cboProfileAudioFrequency.Text

                ' The channel encoding matches the one CheckForPreviousSettings reads back: index
                ' 0 stores -1, index 1 stores 2, and index 2 stores 6. Any other index leaves
                ' Channels unchanged.
                If cboProfileChannels.Visible Then
                    If cboProfileChannels.SelectedIndex = 0 Then
                        _audioCodecSettings.Channels = -1
                    ElseIf cboProfileChannels.SelectedIndex = 1 Then
                        _audioCodecSettings.Channels = 2

                    ElseIf cboProfileChannels.SelectedIndex = 2 Then
                        _audioCodecSettings.Channels = 6
                    End If
                Else
                    ' With the channel combobox hidden, the mono and stereo radio buttons give 1
                    ' or 2 channels. If neither is checked, the previous value stays.
                    If rbtnMonoProfiles.Checked Then
                        _audioCodecSettings.Channels = 1
                    ElseIf rbtnStereoProfiles.Checked Then
                        _audioCodecSettings.Channels = 2
                    End If
                End If


                ' As in the video branch, the container's audio codec list is copied from
                ' CurrentFormatSettings before the codec name is looked up by friendly name. The
                ' last match wins.
                EditedFormatSettings.ContainerFormats(containerIndex).AudioCodecs = CurrentFormatSettings.ContainerFormats(containerIndex).AudioCodecs
                Dim k As Integer
                For k = 0 To CurrentFormatSettings.ContainerFormats(containerIndex).AudioCodecs.Length - 1
                    If CurrentFormatSettings.ContainerFormats(containerIndex).AudioCodecs(k).CodecFriendlyName = cboProfileAudioCompressors.Text Then
                        _audioCodecSettings.CodecName = CurrentFormatSettings.ContainerFormats(containerIndex).AudioCodecs(k).CodecName
                    End If
                Next

                EditedFormatSettings.ContainerFormats(containerIndex).DefaultAudioCodec = _audioCodecSettings


                EditedFormatSettings.ContainerFormats(containerIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).DefaultAudioCodecSettings = _audioCodecSettings
            End If

            ' Any profile read back from the controls is marked as a custom profile, whatever its
            ' type was before.
            newProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileDet
            EditedFormatSettings.ProfileInfo = newProfileInfo
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Builds a new CurrentSetting and Dimensions from the controls, then stores them in
    ''' CurrentFormatSettings and lastSelectedProfile. CheckForPreviousSettings later uses these to
    ''' restore the form.
    ''' </summary>
    Public Sub SaveChangedProfileSetting()
        Try

            Dim currSetting As New CurrentSetting
            Dim profileOptions As New PersistenceSettings.PersistenceSettings.Dimensions

            ' Extension and container type come from the container list at the combobox index, and
            ' containerName comes from the displayed text.
            currSetting.extension = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).Extension
            currSetting.containerType = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).Type
            currSetting.containerName = cboContainer.Text

            If CurrentFormatSettings.ProfileInfo.HasAudio = True Then


                ' The bitrate text is parsed in the invariant culture, so "128" or "29.97" parse
                ' the same everywhere. A comma decimal such as "29,97" throws and ends the method
                ' before CurrentSettings is replaced.
                currSetting.audioBitrate = Decimal.Parse(cboProfileAudioBitRate.Text, CultureInfo.InvariantCulture)

                currSetting.audioCodecName = cboProfileAudioCompressors.Text
                currSetting.audioCodec = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).CodecName

                ' The channel values are the same as in ReadSettingsFromUI, except that the
                ' hidden-combobox branch stores 2 whenever mono is not checked.
                If cboProfileChannels.Visible Then
                    If cboProfileChannels.SelectedIndex = 0 Then
                        currSetting.channels = -1
                    ElseIf cboProfileChannels.SelectedIndex = 1 Then
                        currSetting.channels = 2

                    ElseIf cboProfileChannels.SelectedIndex = 2 Then
                        currSetting.channels = 6
                    End If

                Else
                    If rbtnMonoProfiles.Checked Then
                        currSetting.channels = 1
                    Else
                        currSetting.channels = 2
                    End If
                End If

                currSetting.frequencyRate = Decimal.Parse(cboProfileAudioFrequency.Text, CultureInfo.InvariantCulture)
            End If

            If CurrentFormatSettings.ProfileInfo.HasVideo = True Then
                currSetting.frameRate = Decimal.Parse(cboProfileFrameRates.Text, CultureInfo.InvariantCulture)
                currSetting.videoBitrate = Decimal.Parse(cboProfileBitRate.Text, CultureInfo.InvariantCulture)
                currSetting.videoCodecName = cboProfileVideoCompressors.Text
                ' The codec name is taken from the codec at the combobox index, not looked up by
                ' friendly name as in ReadSettingsFromUI.
                currSetting.videoCodec = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).CodecName

                profileOptions.isAspectLocked = cbxLockAspectRatio.CheckState

                ' Keeping the source size records the listed size text. Changing it records the
                ' typed width and height and, further down, parses them into the Dimensions.
                If rbtnKeepDimensions.Checked = True Then

                    profileOptions.isKeepSource = True
                    profileOptions.isCustomSelected = False

                    currSetting.videoSize = cboProfileVideoDimensions.Text
                    ' KeepDVDDimension is true only for a template profile that keeps the source
                    ' dimensions. Both custom and changed sizes set it to false.
                    If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileTEMPLATE Then
                        currSetting.KeepDVDDimension = True

                    Else
                        currSetting.KeepDVDDimension = False
                    End If
                Else
                    profileOptions.isKeepSource = False
                    profileOptions.isCustomSelected = True
                    ' With width "720" and height "480" this gives the same "720 x 480" text that
                    ' ReadSettingsFromUI inserts into the size list.
                    currSetting.videoSize = tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & tbxProfileHeight.Text
                    currSetting.KeepDVDDimension = False
                End If

                profileOptions.videoDimension_Index = cboProfileVideoDimensions.SelectedIndex

                If profileOptions.isCustomSelected Then
                    ' Integer.Parse throws on empty or non-numeric text, and the exception ends
                    ' the method before CurrentSettings is replaced.
                    profileOptions.height = Integer.Parse(tbxProfileHeight.Text, CultureInfo.InvariantCulture)
                    profileOptions.width = Integer.Parse(tbxProfileWidth.Text, CultureInfo.InvariantCulture)
                End If
                currSetting.aspectRatio = ReadAspectRatioFromSettingsDialog()
            End If
            ' The new CurrentSetting does not get these two flags from the controls. They are
            ' carried over from the settings being replaced.
            currSetting.isChangeDimensions = CurrentFormatSettings.CurrentSettings.isChangeDimensions
            currSetting.isLockAspectRatio = CurrentFormatSettings.CurrentSettings.isLockAspectRatio
            ' Assigned only after all the parsing above, so a parse failure leaves the previous
            ' CurrentSettings untouched.
            CurrentFormatSettings.CurrentSettings = currSetting

            If IsNothing(lastSelectedProfile) Then
                lastSelectedProfile = New PersistenceSettings.PersistenceSettings.ProfileSettings
            End If

            ' This is the inverse of the zero-based combobox index, so container index 2 is stored
            ' as ID 3.
            lastSelectedProfile.ContainerID = cboContainer.SelectedIndex + 1
            lastSelectedProfile.CurrentSettings = CurrentFormatSettings.CurrentSettings
            lastSelectedProfile.Dimensions = profileOptions

            ' The profile ID stored here is one of the keys CheckForPreviousSettings compares
            ' before it restores anything.
            lastSelectedProfile.ProfileID = CurrentFormatSettings.ProfileInfo.ID
            If IsNothing(profSettings) Then
                profSettings = New PersistenceSettings.PersistenceSettings.ProfileSettings
            End If

            ' Callers reading profSettings after this point see the saved profile.
            profSettings = lastSelectedProfile
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the aspect ratio as "4:3", "16:9" or "2.35" from the combobox, but only for visible
    ''' template profiles whose name contains DVD, Blu-ray, AVCHD or Byte. Every other case returns
    ''' the stored aspect ratio.
    ''' </summary>
    Public Function ReadAspectRatioFromSettingsDialog() As String

        If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileTEMPLATE Then
            ' VB Or and And evaluate every operand, so Name must not be Nothing here.
            If (CurrentFormatSettings.ProfileInfo.Name.Contains("DVD") Or CurrentFormatSettings.ProfileInfo.Name.Contains("Blu-ray") Or CurrentFormatSettings.ProfileInfo.Name.Contains("AVCHD") Or CurrentFormatSettings.ProfileInfo.Name.Contains("Byte")) And Me.Visible = True Then
                ' Two captions both mean 4:3. Apart from the 16:9 item, every other selection,
                ' including none, falls through to "2.35".
                If cboProfileAspectRatio.SelectedItem = ButtonCaptions.CaptionTexts.frmProfileSettings__21 Or cboProfileAspectRatio.SelectedItem = "4:3 (4:3)" Then
                    Return "4:3"
                ElseIf cboProfileAspectRatio.SelectedItem = "16:9 (16:9)" Then
                    Return "16:9"
                Else
                    Return "2.35"
                End If
            End If
        End If
        ' When no aspect ratio has been saved yet, the default container's default video codec
        ' supplies one.
        If CurrentFormatSettings.CurrentSettings.aspectRatio Is Nothing Then
            Return CurrentFormatSettings.DefaultContainer.DefaultVideoCodec.AspectRatio
        Else
            Return CurrentFormatSettings.CurrentSettings.aspectRatio
        End If
    End Function

    ''' <summary>
    ''' Restores the controls from lastSelectedProfile when it has the same device type and profile
    ''' ID as the current profile. Each combobox falls back to its first item when the stored value
    ''' is not listed. Finally, it shows the profile name with a tooltip.
    ''' </summary>
    Public Sub CheckForPreviousSettings()
        Try


            If Not IsNothing(lastSelectedProfile) Then
                If lastSelectedProfile.SelectedDeviceType = CurrentFormatSettings.ProfileInfo.ProfileType And lastSelectedProfile.ProfileID = CurrentFormatSettings.ProfileInfo.ID Then


                    'for custom profiles we must also compare the name of the current profile with the previous one, because we can have "custom template 1" , "custom template 2"
                    If lastSelectedProfile.SelectedDeviceType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileDet Then
                        ' For a stored file name such as "custom template 1.xml", the compared
                        ' part is "custom template 1".
                        If Not Path.GetFileNameWithoutExtension(lastSelectedProfile.CustomProfileFullName).Equals(CurrentFormatSettings.ProfileInfo.Name) Then
                            ' this is a different custom profile. DO NOT load previous settings.
                            Exit Sub
                        End If
                    End If

                    ' The combobox is matched by item, while the label always shows the stored
                    ' name, even when no item matches.
                    cboContainer.SelectedItem = lastSelectedProfile.CurrentSettings.containerName
                    lblContainerValue.Text = lastSelectedProfile.CurrentSettings.containerName

                    If CurrentFormatSettings.ProfileInfo.HasVideo = True Then

                        cboProfileVideoCompressors.SelectedItem = lastSelectedProfile.CurrentSettings.videoCodecName
                        lblProfileVideoCompressorsValue.Text = lastSelectedProfile.CurrentSettings.videoCodecName

                        ' The items are written with a dot, so the values are matched in the
                        ' invariant culture. When no item is selected, the checks after the
                        ' dimensions fall back to index 0.
                        cboProfileFrameRates.SelectedItem = lastSelectedProfile.CurrentSettings.frameRate.ToString(CultureInfo.InvariantCulture)
                        ' The label uses the current culture, so 29.97 can show as "29,97 fps"
                        ' even though the combobox match above used a dot.
                        lblProfileFrameRateValue.Text = lastSelectedProfile.CurrentSettings.frameRate.ToString & " fps"

                        cboProfileBitRate.SelectedItem = lastSelectedProfile.CurrentSettings.videoBitrate.ToString(CultureInfo.InvariantCulture)
                        lblProfileBitrateValue.Text = lastSelectedProfile.CurrentSettings.videoBitrate.ToString
                        If cboProfileAspectRatio.Visible = True Then

                            ' The aspect ratio is mapped back to the combobox: "4:3" finds its
                            ' caption by text, "2.35" selects index 1, and anything else selects
                            ' index 2. If no aspect ratio was stored, Equals throws and the rest
                            ' of the restore is skipped.
                            If lastSelectedProfile.CurrentSettings.aspectRatio.Equals("4:3") Then
                                cboProfileAspectRatio.SelectedIndex = cboProfileAspectRatio.Items.IndexOf(ButtonCaptions.CaptionTexts.frmProfileSettings__18)
                            ElseIf lastSelectedProfile.CurrentSettings.aspectRatio.Equals("2.35") Then
                                cboProfileAspectRatio.SelectedIndex = 1
                            Else
                                cboProfileAspectRatio.SelectedIndex = 2
                            End If
                        End If

                        cbxLockAspectRatio.Checked = lastSelectedProfile.Dimensions.isAspectLocked

                        If lastSelectedProfile.Dimensions.isKeepSource Then


                            ' The caption depends on two conditions: a template profile whose
                            ' codec is not mpeg2video gets one caption, and every other case gets
                            ' the other.
                            If lastSelectedProfile.SelectedDeviceType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileTEMPLATE And Not lastSelectedProfile.CurrentSettings.videoCodec.Equals("mpeg2video") Then
                                rbtnKeepDimensions.Text = ButtonCaptions.CaptionTexts.frmProfileSettings__19
                            Else
                                rbtnKeepDimensions.Text = ButtonCaptions.CaptionTexts.frmProfileSettings__20
                            End If

                            rbtnKeepDimensions.Checked = True

                            ' IndexOf returns -1 for a size that is not listed, which clears the
                            ' selection. The check further down then selects index 0.
                            cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.IndexOf(lastSelectedProfile.CurrentSettings.videoSize)
                        Else

                            rbtnChangeDimensions.Checked = True
                            cboProfileVideoDimensions.SelectedItem = lastSelectedProfile.CurrentSettings.videoSize
                            ' Assigning an item that is not in the list leaves the selection
                            ' unchanged, so a mismatch here means the stored size is missing. It
                            ' is then inserted in front of the custom entry, and the list is
                            ' sorted and reselected. If the custom entry is not listed, Insert
                            ' gets -1 and throws.
                            If Not cboProfileVideoDimensions.SelectedItem = lastSelectedProfile.CurrentSettings.videoSize Then
                                cboProfileVideoDimensions.Items.Insert(cboProfileVideoDimensions.Items.IndexOf(_customVideoDimensions), lastSelectedProfile.CurrentSettings.videoSize)

                                Dim SizesArray(cboProfileVideoDimensions.Items.Count - 1) As String

                                cboProfileVideoDimensions.Items.CopyTo(SizesArray, 0)
                                Array.Sort(SizesArray, New DimensionComparer)

                                ' Clearing and re-adding the items gives the combobox the sorted
                                ' order, and SelectedIndex is set again afterwards because Clear
                                ' drops the selection.
                                cboProfileVideoDimensions.Items.Clear()
                                cboProfileVideoDimensions.Items.AddRange(SizesArray)
                                cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.IndexOf(lastSelectedProfile.CurrentSettings.videoSize)
                            End If

                        End If


                        ' These fallbacks run after every restore attempt, so a stored value that
                        ' is no longer listed still leaves a valid first item selected.
                        If cboProfileVideoCompressors.SelectedIndex < 0 Then
                            cboProfileVideoCompressors.SelectedIndex = 0
                        End If

                        If cboProfileFrameRates.SelectedIndex < 0 Then
                            cboProfileFrameRates.SelectedIndex = 0
                        End If

                        If cboProfileBitRate.SelectedIndex < 0 Then
                            cboProfileBitRate.SelectedIndex = 0

                        End If

                        If cboProfileVideoDimensions.SelectedIndex < 0 Then
                            cboProfileVideoDimensions.SelectedIndex = 0
                        End If

                    End If
                    If CurrentFormatSettings.ProfileInfo.HasAudio = True Then

                        cboProfileAudioCompressors.SelectedItem = lastSelectedProfile.CurrentSettings.audioCodecName
                        lblProfileAudioCompressorsValue.Text = lastSelectedProfile.CurrentSettings.audioCodecName

                        cboProfileAudioFrequency.SelectedItem = lastSelectedProfile.CurrentSettings.frequencyRate.ToString(CultureInfo.InvariantCulture)
                        lblProfileFrequencyValue.Text = lastSelectedProfile.CurrentSettings.frequencyRate.ToString & " kHz"

                        cboProfileAudioBitRate.SelectedItem = lastSelectedProfile.CurrentSettings.audioBitrate.ToString(CultureInfo.InvariantCulture)
                        lblProfileAudioBitrateValue.Text = lastSelectedProfile.CurrentSettings.audioBitrate.ToString & " kb/s"

                        If cboProfileChannels.Visible Then
                            ' This reverses the channel encoding written by the save methods: -1
                            ' selects index 0, 2 selects index 1, and 6 selects index 2. Other
                            ' values leave the selection as it was.
                            If lastSelectedProfile.CurrentSettings.channels = -1 Then

                                cboProfileChannels.SelectedIndex = 0
                            ElseIf lastSelectedProfile.CurrentSettings.channels = 2 Then

                                cboProfileChannels.SelectedIndex = 1
                            ElseIf lastSelectedProfile.CurrentSettings.channels = 6 Then

                                cboProfileChannels.SelectedIndex = 2
                            End If

                        Else
                            If lastSelectedProfile.CurrentSettings.channels = 1 Then
                                rbtnMonoProfiles.Checked = True
                            ElseIf lastSelectedProfile.CurrentSettings.channels = 2 Then
                                rbtnStereoProfiles.Checked = True
                            End If
                        End If

                        ' As on the video side, any audio combobox whose stored value did not
                        ' match falls back to its first item.
                        If cboProfileAudioCompressors.SelectedIndex < 0 Then
                            cboProfileAudioCompressors.SelectedIndex = 0
                        End If

                        If cboProfileAudioFrequency.SelectedIndex < 0 Then
                            cboProfileAudioFrequency.SelectedIndex = 0
                        End If

                        If cboProfileAudioBitRate.SelectedIndex < 0 Then
                            cboProfileAudioBitRate.SelectedIndex = 0
                        End If
                    End If
                End If
            Else
                If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileDet Then
                    If lastSelectedProfile.Dimensions.isKeepSource Then


                        If lastSelectedProfile.SelectedDeviceType = ProfiledFormatType.EnumProfileFormatType.frmCustomProfileTEMPLATE And Not lastSelectedProfile.CurrentSettings.videoCodec.Equals("mpeg2video") Then
                            rbtnKeepDimensions.Text = ButtonCaptions.CaptionTexts.frmProfileSettings__19
                        Else
                            rbtnKeepDimensions.Text = ButtonCaptions.CaptionTexts.frmProfileSettings__20
                        End If

                        rbtnKeepDimensions.Checked = True
                        cboProfileVideoDimensions.SelectedItem = lastSelectedProfile.CurrentSettings.videoSize

                    Else
                        rbtnChangeDimensions.Checked = True
                        cboProfileVideoDimensions.SelectedItem = lastSelectedProfile.CurrentSettings.videoSize
                        tbxProfileHeight.Text = lastSelectedProfile.Dimensions.height.ToString
                        tbxProfileWidth.Text = lastSelectedProfile.Dimensions.width.ToString
                    End If
                End If
            End If
            ' The early Exit Sub for a different custom profile, and any exception above, both
            ' skip setting the name label and tooltip.
            lblProfileName.Text = CurrentFormatSettings.ProfileInfo.Name
            GetTooltipComponent().SetToolTip(lblProfileName, CurrentFormatSettings.ProfileInfo.Name)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sorts the listed sizes by width with DimensionComparer, as elsewhere in this class, so
    ''' "320 x 240" comes before "640 x 480" and "1280 x 720", and "CUSTOM" stays last.
    ''' </summary>
    Public Sub SortDimensionsCombobox()
        Try
            ' Items are copied as strings, because Array.Sort with DimensionComparer works on a
            ' String array.
            Dim SizesArray(cboProfileVideoDimensions.Items.Count - 1) As String
            Dim j As Integer

            For j = 0 To cboProfileVideoDimensions.Items.Count - 1
                SizesArray(j) = CStr(cboProfileVideoDimensions.Items.Item(j))

            Next
            Array.Sort(SizesArray, New DimensionComparer)
            ' Clear drops the current selection, so the combobox has no selected item after this
            ' method until a caller sets one again.
            cboProfileVideoDimensions.Items.Clear()
            For j = 0 To SizesArray.Length - 1
                cboProfileVideoDimensions.Items.Add(SizesArray(j))
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
