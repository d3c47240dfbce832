' Handles the profile settings dialog's control events. When the container or the audio codec
' changes, it refills the dependent combo boxes from CurrentFormatSettings.ContainerFormats, using
' the container and codec selections as positions. It shows a fixed-value label instead of a combo
' box whenever only one choice exists. The dimension controls work as a group: the Keep/Change
' radio buttons enable or disable the custom-size controls, and picking a dimension entry fills
' the width and height textboxes. Typing in or leaving those textboxes writes back into the
' dimension combo, moving it to its custom entry. Most handlers set IsSettingsChanged to True, and
' keys typed into the width and height boxes are limited to digits, at most four characters.
Imports CustomMessageDialog
Imports FFConversionSettings

Partial Public Class frmProfileSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both fields hold the textbox value from before the current keystroke; OnDimensionKeyPress
    ''' records them. OnDimensionKeyUp puts _lastWidth back when a new width is out of range.
    ''' </summary>
    Private _lastWidth As Integer
    Private _lastHeight As Integer

#Region "-Audio Resolution-"
    ''' <summary>
    ''' Runs whenever the audio codec selection changes. The codec index and the container index
    ''' together pick one AudioCodecs entry, whose SamplingRate, BitRate and Channels arrays drive
    ''' the frequency, bitrate and channel controls.
    ''' </summary>
    Private Sub UpdateAudioOptions(ByVal sender As Object, ByVal e As EventArgs) Handles cboProfileAudioCompressors.SelectedIndexChanged
        ' Audio format/codec has changed - therefore load new values
        Dim iAudioCompressorSelectedIndex As Integer = cboProfileAudioCompressors.SelectedIndex
        ' Both indices are used directly as positions, so the container and codec combo boxes must
        ' each have a selection before this runs.
        Dim iContainerSelectedIndex = cboContainer.SelectedIndex
        ' Clearing first keeps the previous codec's frequencies out of the new list.
        cboProfileAudioFrequency.Items.Clear()

        ' A single sampling rate leaves nothing to choose, so a read-only label shows it with its
        ' unit; for example, a lone 44100 shows as "44100 Hz". The separate unit label is hidden
        ' because the text already carries the unit.
        If CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).SamplingRate.Length = 1 Then
            cboProfileAudioFrequency.Visible = False
            lblProfileFrequencyValue.Visible = True
            lblProfileFrequencyValue.Text = CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).SamplingRate(0).ToString & " Hz"
            lblProfilesFrequencyUnit.Visible = False
        Else
            cboProfileAudioFrequency.Visible = True
            lblProfileFrequencyValue.Visible = False
            lblProfilesFrequencyUnit.Visible = True
        End If

        ' The combo box is filled even when it is hidden, so the default-selection logic below
        ' works the same in both cases.
        For i As Integer = 0 To CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).SamplingRate.Length - 1
            cboProfileAudioFrequency.Items.Add(CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).SamplingRate(i).ToString)
        Next

        ' Items are strings, so the codec's default rate is converted with ToString to match. If
        ' the default is not in the list, SelectedItem stays Nothing and the first rate is chosen
        ' instead.
        cboProfileAudioFrequency.SelectedItem = CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).DefaultAudioCodecSettings.SamplingRate.ToString
        If IsNothing(cboProfileAudioFrequency.SelectedItem) Then
            cboProfileAudioFrequency.SelectedIndex = 0
        End If

        cboProfileAudioBitRate.Items.Clear()
        ' Bit rates follow the same single-value or list pattern, with " Kb/s" appended to the
        ' fixed label.
        If CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).BitRate.Length = 1 Then
            cboProfileAudioBitRate.Visible = False
            lblProfileAudioBitrateValue.Visible = True
            lblProfileAudioBitrateValue.Text = CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).BitRate(0).ToString & " Kb/s"
            lblProfilesAudioBitrateUnit.Visible = False
        Else
            cboProfileAudioBitRate.Visible = True
            lblProfileAudioBitrateValue.Visible = False
            lblProfilesAudioBitrateUnit.Visible = True
        End If

        For i As Integer = 0 To CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).BitRate.Length - 1
            cboProfileAudioBitRate.Items.Add(CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).BitRate(i).ToString)
        Next

        ' Falls back to the first bit rate when the codec's default value is not among the items.
        cboProfileAudioBitRate.SelectedItem = CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(iAudioCompressorSelectedIndex).DefaultAudioCodecSettings.BitRate.ToString
        If IsNothing(cboProfileAudioBitRate.SelectedItem) Then
            cboProfileAudioBitRate.SelectedIndex = 0
        End If

        'Medium.DVD has already defined channels in the FF script - thus proceed here
        If CurrentFormatSettings.CurrentSettings.audioCodec.Contains("mpeg2") Then
            ' For codecs whose name contains mpeg2, the channel count comes from a combo box
            ' instead of the mono/stereo radio buttons. Its indices 0, 1 and 2 stand for Auto,
            ' Stereo and 5.1 Surround.
            rbtnStereoProfiles.Visible = False
            rbtnMonoProfiles.Visible = False
            cboProfileChannels.Visible = True

            ' Max profiles set audio/video to copy, nothing should be done in this scenario - avoids setting SBS etc.
            If (CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.DVDMaximum) Then

                ' Set audio channel combobox to "Auto" in case of Max Profile 
                cboProfileChannels.SelectedIndex = 0

            ElseIf CurrentFormatSettings.ProfileInfo.FormatName.Equals("VCD") Then
                ' Set VCD audio channel combobox to appropriate value
                If CurrentFormatSettings.CurrentSettings.channels = -1 Then
                    ' Channels of -1, 2 and 6 map to indices 0, 1 and 2; any other value leaves
                    ' the current combo selection unchanged.
                    cboProfileChannels.SelectedIndex = 0 ' Set to Auto
                ElseIf CurrentFormatSettings.CurrentSettings.channels = 2 Then
                    cboProfileChannels.SelectedIndex = 1 ' Set to Stereo
                ElseIf CurrentFormatSettings.CurrentSettings.channels = 6 Then
                    cboProfileChannels.SelectedIndex = 2  ' Set to 5.1 Surround
                End If

            End If
        Else
            ' Codecs without mpeg2 in their name use the radio buttons or a fixed label instead of
            ' the channel combo box.
            cboProfileChannels.Visible = False

            ' Mono and stereo are decided by the selected codec's defaults; when neither matches,
            ' no radio button is changed.
            If CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).Channels.Length > 1 Then
                ' More than one channel option shows both radio buttons and hides the fixed label.
                lblProfileAudioChannelValue.Visible = False
                rbtnStereoProfiles.Visible = True
                rbtnMonoProfiles.Visible = True
                If CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).DefaultAudioCodecSettings.Channels = 1 Then
                    rbtnMonoProfiles.Checked = True
                ElseIf CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).DefaultAudioCodecSettings.Channels = 2 Then
                    rbtnStereoProfiles.Checked = True
                End If
            ElseIf CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).DefaultAudioCodecSettings.Channels = 1 Then
                ' With a single mono default, the radio buttons are hidden behind a label, but the
                ' matching button is still checked so the selection agrees with the label.
                rbtnStereoProfiles.Visible = False
                rbtnMonoProfiles.Visible = False
                lblProfileAudioChannelValue.Visible = True
                lblProfileAudioChannelValue.Text = frmMainWindow.SC_Audio_Mono
                rbtnMonoProfiles.Checked = True
            ElseIf CurrentFormatSettings.ContainerFormats(iContainerSelectedIndex).AudioCodecs(cboProfileAudioCompressors.SelectedIndex).DefaultAudioCodecSettings.Channels = 2 Then
                rbtnStereoProfiles.Visible = False
                rbtnMonoProfiles.Visible = False
                lblProfileAudioChannelValue.Visible = True
                lblProfileAudioChannelValue.Text = ButtonCaptions.CaptionTexts.SC_Audio_Stereo()
                rbtnStereoProfiles.Checked = True
            End If

        End If
        ' Reached on every path through this method, since no branch returns early.
        IsSettingsChanged = True

    End Sub

#End Region

#Region "-Container-"

    ''' <summary>
    ''' The profile's HasVideo and HasAudio flags show or hide each section. Only the sections shown
    ''' are refilled for the new container index, which is read late-bound from sender, here the
    ''' container combo box.
    ''' </summary>
    Private Sub ShowProfileSettingsSections(ByVal sender As Object, ByVal e As EventArgs) Handles cboContainer.SelectedIndexChanged
        If CurrentFormatSettings.ProfileInfo.HasVideo Then
            DisplayVideoProfileSettings(True)
            FillVideoProfileSettings(CInt(sender.SelectedIndex))
        Else
            DisplayVideoProfileSettings(False)
        End If

        If CurrentFormatSettings.ProfileInfo.HasAudio Then
            DisplayAudioProfileSettings(True)
            FillAudioProfileSettings(CInt(sender.SelectedIndex))
        Else
            DisplayAudioProfileSettings(False)
        End If

        IsSettingsChanged = True
    End Sub

#End Region

#Region "-Video Resolution-"

#Region "- Video Dimensions Changed -"

    ''' <summary>
    ''' Fires when Custom Dimensions radio button changed.
    ''' </summary>
    ''' <param name="sender">Radio Button</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ValidateCustomDimensions(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnChangeDimensions.CheckedChanged

        ' The dialog is created up front and centred on this form for the warnings below.
        MessageBoxDialog = New CustomMessageBox
        MessageBoxDialog.StartPosition = FormStartPosition.CenterParent

        Try
            If rbtnChangeDimensions.Checked Then

                'ABOUT THE MESSAGEBOX:
                'We want to inform the user about any limitation in video dimensions in both the cases:
                'Case 1: The user switches from Keep Dimensions to Change Dimensions
                'Case 2: The user changes the video compressor while the Change Dimensions radio button is selected.

                MessageBoxDialog = New CustomMessageBox
                Dim selectedCodec As Integer = cboProfileVideoCompressors.SelectedIndex
                Dim selectedContainer As Integer = cboContainer.SelectedIndex

                ' A -1 index for the codec or container exits here, before any list lookup could
                ' use it.
                If selectedCodec < 0 Or selectedContainer < 0 Then Exit Sub

                Dim codecNameV As String
                Dim codecName As String
                Dim profileName As String
                Dim formatName As String


                ' CodecName is the internal value compared with "NO-VALUE" and "copy";
                ' CodecFriendlyName is the text shown in the warning.
                codecNameV = CurrentFormatSettings.ContainerFormats(selectedContainer).VideoCodecs(selectedCodec).CodecName
                codecName = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).CodecFriendlyName
                profileName = CurrentFormatSettings.ProfileInfo.Name
                ' Custom dimensions are refused when the codec is "NO-VALUE" or the format is DVD,
                ' the profile name mentions PAL, NTSC, VCD or SVCD, and the form is visible.
                formatName = CurrentFormatSettings.ProfileInfo.FormatName

                'Is it a checked state or unchecked state?
                If ((codecNameV.Equals("NO-VALUE") Or formatName.Equals("DVD")) And (profileName.Contains("PAL") Or profileName.Contains("NTSC") Or profileName.Contains("VCD") Or profileName.Contains("SVCD"))) And Me.Visible = True Then
                    'MESSAGEBOX:
                    If IsInitializing Then
                        ' A warning appears only while IsInitializing is True. It names the codec
                        ' for "NO-VALUE" and the profile for "copy"; any other codec value shows
                        ' no message before the refusal.
                        If codecNameV.Equals("NO-VALUE") Then
                            MessageBoxDialog.ShowDialog(String.Format(ButtonCaptions.CaptionTexts.SC_WarningNotAllowed1(), String.Concat(Chr(34), codecName, Chr(34))), ButtonCaptions.CaptionTexts.SC_WarningNotAllowedTitle(), Me, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
                        ElseIf codecNameV.Equals("copy") Then
                            MessageBoxDialog.ShowDialog(String.Format(ButtonCaptions.CaptionTexts.SC_WarningNotAllowed1(), String.Concat(Chr(34), profileName, Chr(34))), ButtonCaptions.CaptionTexts.SC_WarningNotAllowedTitle(), Me, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, MessageBoxDefaultButton.Button1)
                        End If
                        ' Checking Keep Dimensions fires OnKeepDimensionsChecked, which disables
                        ' the dimension controls and reselects a size. The next two lines then
                        ' leave the custom box disabled but enable the dimension combo again.
                        rbtnKeepDimensions.Checked = True
                        gbxCustomBox.Enabled = False
                        cboProfileVideoDimensions.Enabled = True
                    Else
                        rbtnKeepDimensions.Checked = True
                        gbxCustomBox.Enabled = False
                        cboProfileVideoDimensions.Enabled = True
                    End If

                ElseIf (rbtnChangeDimensions.Checked) Then
                    ' When nothing forbids it, every custom-dimension control is enabled.
                    gbxCustomBox.Enabled = True
                    cboProfileVideoDimensions.Enabled = True
                    lblProfileVideoDimension.Enabled = True
                    cbxLockAspectRatio.Enabled = True
                End If

            End If

            IsSettingsChanged = True
        Catch ex As Exception
            ' Exceptions are only printed to debug output, so a failure leaves the controls as
            ' they were when it happened, with IsSettingsChanged not set.
            Debug.Print(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Fires when Keep Dimensions radio button checked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnKeepDimensionsChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnKeepDimensions.CheckedChanged
        Try

            ' Keep Dimensions disables every custom-size control and then reselects a size, so the
            ' combo matches the dimensions being kept.
            If rbtnKeepDimensions.Checked Then
                lblProfileVideoDimension.Enabled = False
                cboProfileVideoDimensions.Enabled = False
                gbxCustomBox.Enabled = False
                cbxLockAspectRatio.Enabled = False

                Dim iVideoCompressorSelectedIndex As Integer = cboProfileVideoCompressors.SelectedIndex

                ' Guards against no profile being loaded or no video codec being selected. And
                ' evaluates both sides, but neither side reads through CurrentFormatSettings, so a
                ' Nothing value cannot throw here.
                If rbtnKeepDimensions.Checked = True AndAlso (Not IsNothing(CurrentFormatSettings) And iVideoCompressorSelectedIndex >= 0) Then


                    Dim profileName As String = CurrentFormatSettings.ProfileInfo.Name

                    ' DVDMinimum profiles whose names mention none of PAL, NTSC, VCD or SVCD, on a
                    ' visible form, may use the DVD size from IsValidDvdDimensionGiven and
                    ' DvdDimensionText instead of the codec default.
                    If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.DVDMinimum _
                        And Not (profileName.Contains("PAL") Or profileName.Contains("NTSC") Or profileName.Contains("VCD") Or profileName.Contains("SVCD")) And Me.Visible = True Then

                        'check to see if the DVD dimension exists
                        If IsValidDvdDimensionGiven() Then

                            ' The DVD size text is reused if it is already listed. Otherwise it is
                            ' inserted, the list is re-sorted by SortDimensionsCombobox, and the
                            ' text is looked up again because sorting can change its position.
                            Dim iDvdCustomSizeIndex As Integer = cboProfileVideoDimensions.Items.IndexOf(DvdDimensionText)
                            If iDvdCustomSizeIndex >= 0 Then  'item exist
                                cboProfileVideoDimensions.SelectedIndex = iDvdCustomSizeIndex
                            Else
                                'not there, thus add and select
                                cboProfileVideoDimensions.Items.Insert(0, DvdDimensionText)
                                SortDimensionsCombobox()
                                cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.IndexOf(DvdDimensionText)
                            End If
                        Else
                            cboProfileVideoDimensions.SelectedItem = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).VideoCodecs(iVideoCompressorSelectedIndex).DefaultVideoCodecSettings.VideoSize.ToString
                        End If
                    Else
                        'Else: any other profile in VIDEO
                        cboProfileVideoDimensions.SelectedItem = CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).VideoCodecs(iVideoCompressorSelectedIndex).DefaultVideoCodecSettings.VideoSize.ToString
                    End If

                    ' If the default size string is not among the items, SelectedItem stays
                    ' Nothing and the first entry is used.
                    If IsNothing(cboProfileVideoDimensions.SelectedItem) Then
                        cboProfileVideoDimensions.SelectedIndex = 0
                    End If

                End If

            End If
            IsSettingsChanged = True
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
    End Sub


#End Region

#Region " - Helper Functions - "

    ''' <remarks>
    ''' Fires whenever the selected video dimensions changes.
    ''' It fills the Custom Width and Height textboxes with the 
    ''' values from cboProfileVideoDimensions
    ''' </remarks>
    Private Sub ParseDimensionSelection(ByVal sender As Object, ByVal e As EventArgs) Handles cboProfileVideoDimensions.SelectedIndexChanged

        ' Items are parsed as the width before the "x" and the height starting two characters
        ' after it, past the "x" and one separator character. An item ending in "p" has its "@"
        ' suffix cut off. For "1280 x 720@25p": length 14, "@25p" is 4 long and "x" is at 5, so
        ' the height is taken from position 7 for 14-4-5-2 = 3 characters, giving "720".
        Dim width As Integer
        Dim height As Integer
        ' The custom entry carries no numbers, so the textboxes keep what the user typed. Nor does
        ' an empty selection, which Mono makes when a size that is not listed is selected.
        If cboProfileVideoDimensions.SelectedItem IsNot Nothing AndAlso Not cboProfileVideoDimensions.SelectedItem.Equals(_customVideoDimensions) Then
            Dim startIndex As Integer = cboProfileVideoDimensions.Text.IndexOf("x")

            width = CInt(cboProfileVideoDimensions.Text.Substring(0, startIndex))
            If cboProfileVideoDimensions.Text.EndsWith("p") Then
                height = CInt(cboProfileVideoDimensions.Text.Substring(cboProfileVideoDimensions.Text.IndexOf("x") + 2, _
                                                                             cboProfileVideoDimensions.Text.Length - cboProfileVideoDimensions.Text.Substring(cboProfileVideoDimensions.Text.IndexOf("@")).Length - cboProfileVideoDimensions.Text.IndexOf("x") - 2))
            Else
                height = CInt(cboProfileVideoDimensions.Text.Substring(cboProfileVideoDimensions.Text.IndexOf("x") + 2))
            End If

            ' Both integers are assigned to Text through implicit conversion to string.
            tbxProfileHeight.Text = height
            tbxProfileWidth.Text = width
        End If

        IsSettingsChanged = True
    End Sub

#End Region

#End Region

#Region " - Other Controls - "

    Private Sub cbxLockAspectRatio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLockAspectRatio.CheckedChanged
        ' Toggling Lock Aspect Ratio only sets IsInitializing, which ValidateCustomDimensions
        ' reads to decide whether to show its warning.
        IsInitializing = True
    End Sub


#End Region

#Region " - Channels - "

    Private Sub UpdateChannelWarning(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileChannels.SelectedIndexChanged
        ' Index 2, the 5.1 Surround entry in the mapping UpdateAudioOptions uses, shows the
        ' channel warning note; every other choice hides it.
        If cboProfileChannels.SelectedIndex = 2 Then
            lblChannelWarningNote.Visible = True
        Else
            lblChannelWarningNote.Visible = False
        End If
        IsSettingsChanged = True
    End Sub
    ''' <summary>
    ''' F1 opens help through ShowHelp, and the key is still passed to the base class so normal
    ''' dialog key handling goes on.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' MC-348: Added handler to scan for F1 keys.
        Select Case keyData
            Case Keys.F1
                ShowHelp()   'show F1 Help key
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function
#End Region

#Region "- On Change Modified UI-"

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user picks an item, not when code sets
    ''' SelectedIndex. These handlers therefore mark the form modified only for user choices.
    ''' </summary>
    Private Sub OnFrameRateCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileFrameRates.SelectionChangeCommitted
        IsSettingsChanged = True
    End Sub
    Private Sub OnAudioFrequencyCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileAudioFrequency.SelectionChangeCommitted
        IsSettingsChanged = True
    End Sub
    Private Sub OnVideoBitRateCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileBitRate.SelectionChangeCommitted
        IsSettingsChanged = True
    End Sub
    Private Sub OnAudioBitRateCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileAudioBitRate.SelectionChangeCommitted
        IsSettingsChanged = True
    End Sub
    ''' <summary>
    ''' CheckedChanged, unlike the committed events, also fires when code checks the radio button,
    ''' for example from UpdateAudioOptions.
    ''' </summary>
    Private Sub OnMonoCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnMonoProfiles.CheckedChanged
        IsSettingsChanged = True
    End Sub

    Private Sub OnAspectRatioCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProfileAspectRatio.SelectionChangeCommitted
        IsSettingsChanged = True

    End Sub

#End Region


#Region "- Button Protion -"
    ''' <summary>
    ''' _isCustomProfile is True only while FillFrmProfileSettingUI runs and is False again
    ''' afterwards; if the fill throws, it stays True.
    ''' </summary>
    Private Sub RefreshProfileUi(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestoreDefaults.Click
        _isCustomProfile = True
        FillFrmProfileSettingUI()
        _isCustomProfile = False
    End Sub

    Private Sub OnHelpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ShowHelp()
    End Sub
#End Region

#Region "- Tabbing/ Events Handlers-"

    ''' <summary>
    ''' When either textbox loses focus, the entered size is raised to the smallest size the
    ''' selected codec lists, then matched against the dimension combo.
    ''' </summary>
    Private Sub ApplyDimensionFromBoxes(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbxProfileHeight.Leave, tbxProfileWidth.Leave
        'This is the event where we monitor the user-inputted values of the width and height given in the text boxes.

        Dim videoSizes() As String = DirectCast(CurrentFormatSettings.ContainerFormats(cboContainer.SelectedIndex).VideoCodecs(cboProfileVideoCompressors.SelectedIndex).VideoSize.Clone(), String())
        ' The codec's VideoSize array is cloned before sorting, so the settings keep their own
        ' order. The first entry after sorting with DimensionComparer is taken as the minimum.
        Array.Sort(videoSizes, New DimensionComparer)
        Dim minDimension As String = videoSizes(0)

        Try
            ' Clearing acts only on the clone, after the minimum string has been read from it.
            Array.Clear(videoSizes, 0, videoSizes.Length)
        Catch ex As Exception
        End Try

        'seperate the height and width values of min dimension
        Dim minWidth As Integer = CInt(minDimension.Substring(0, minDimension.IndexOf("x") - 1).Trim(Chr(0)))
        ' For "352 x 288", "x" is at 4, so the width is the first 3 characters, "352", and the
        ' height is " 288", which converts to 288. NUL characters are trimmed from both.
        Dim minHeight As Integer = CInt(minDimension.Substring(minDimension.IndexOf("x") + 1).Trim(Chr(0)))

        'seperate the height and width text values; an empty box counts as 0
        Dim currWidth As Integer = CInt(Val(Me.tbxProfileWidth.Text.Trim(Chr(0))))
        ' Val reads leading digits and stops at the first other character, so "72a" reads as 72.
        Dim currHeight As Integer = CInt(Val(Me.tbxProfileHeight.Text.Trim(Chr(0))))

        'If the custom dimension is smaller than the first listed dimension then reset the text.
        If minWidth > currWidth Or minHeight > currHeight Then
            ' Either dimension below the minimum resets both boxes to the minimum pair; with a
            ' minimum of 352 x 288, entering 320 x 600 gives 352 x 288.
            Me.tbxProfileWidth.Text = minWidth
            Me.tbxProfileHeight.Text = minHeight
        End If

        'check the comboVideoSize to ensure it's visual value is the same as the text.
        'If not, add new value to the box and set it the selected item

        'determine if the custom option on the dropdown list
        Me.cboProfileVideoDimensions.SelectedItem = Me.tbxProfileWidth.Text & ResourceStrings.profileDimensionsSeperator & Me.tbxProfileHeight.Text

        'if the customized value is not found then...
        If IsNothing(cboProfileVideoDimensions.SelectedItem) Then
            ' Falls back to the last item when no listed size equals the typed width and height
            ' joined by the separator.
            cboProfileVideoDimensions.SelectedIndex = cboProfileVideoDimensions.Items.Count - 1
        End If
    End Sub

#End Region

    ''' <summary>
    ''' MC-348: Fix custom width & height key down event.
    ''' </summary>
    Private Sub SelectCustomDimensionSafely(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbxProfileWidth.KeyDown
        ' Any key in the width box moves the dimension combo to the custom entry if it is listed,
        ' so typed numbers are not overwritten by a listed size. Exceptions are swallowed.
        Try

            'if user enter custom width or height then select custom.
            Dim itemIndex As Integer = cboProfileVideoDimensions.Items.IndexOf(_customVideoDimensions)

            If itemIndex <> -1 Then
                cboProfileVideoDimensions.SelectedIndex = itemIndex
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same as the width handler, for the height box, but without a Try block.
    ''' </summary>
    Private Sub SelectCustomDimension(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbxProfileHeight.KeyDown

        'if user enter custom width or height then select custom.
        Dim itemIndex As Integer = cboProfileVideoDimensions.Items.IndexOf(_customVideoDimensions)

        If itemIndex <> -1 Then
            cboProfileVideoDimensions.SelectedIndex = itemIndex
        End If

    End Sub
    Private Sub OnDimensionKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbxProfileHeight.KeyPress, tbxProfileWidth.KeyPress

        ' KeyPress runs before the character reaches the textbox, so txtBox.Text still holds the
        ' value without the new key.
        Dim txtBox As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

        ' Remember the last entered width and height
        If txtBox.Tag = "Width" And txtBox.Text.Length > 1 Then
            ' With two or more characters present, the current text is saved as the last width or
            ' height. With fewer, the key is marked handled. The digit check further down sets
            ' e.Handled again for digits, so digits still go in, while backspace and other control
            ' keys stay blocked.
            _lastWidth = Integer.Parse(txtBox.Text, System.Globalization.CultureInfo.InvariantCulture)

        ElseIf txtBox.Tag = "Height" And txtBox.Text.Length > 1 Then
            _lastHeight = Integer.Parse(txtBox.Text, System.Globalization.CultureInfo.InvariantCulture)

        Else

            If e.KeyChar = ChrW(8) Then
                txtBox.Select(0, 0)
            End If

            e.Handled = True

        End If

        'make sure that there is no ToolTip still displayed on screen
        GetTooltipComponent().Hide(txtBox)

        'proceed to restricting key presses...
        If IsNumeric(e.KeyChar) Then
            ' A digit is accepted only if the resulting text is still numeric and at most four
            ' characters long; "1920" plus another digit is rejected.
            e.Handled = (Not IsNumeric(txtBox.Text & e.KeyChar)) Or (txtBox.Text & e.KeyChar).Length > 4
        ElseIf Char.IsControl(e.KeyChar) = False Or IsNumeric(e.KeyChar) Then
            'bring the ToolTip to view
            GetTooltipComponent().IsBalloon = True
            ' Any other non-control key shows an error balloon for 6000 ms and is discarded. The
            ' Hide call above removes the balloon on the next key press.
            GetTooltipComponent().UseFading = True
            GetTooltipComponent().ToolTipTitle = ButtonCaptions.CaptionTexts.SC_AllowNumberInput()
            GetTooltipComponent().ToolTipIcon = ToolTipIcon.Error
            GetTooltipComponent().Show(ButtonCaptions.CaptionTexts.SC_AllowNumberOutput(), txtBox, 6000)
            ' Cancel the input key press
            e.Handled = True
        End If

    End Sub

#Region " - - Aspect Ratio - - "

    ''' <summary>
    ''' After each key in the width box, an empty, zero or over-2000 width is replaced: by 1980 if
    ''' _lastWidth is also above 2000, otherwise by _lastWidth. Typing "2500" saves 250 on the last
    ''' key press, so 250 is put back.
    ''' </summary>
    Private Sub OnDimensionKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbxProfileWidth.KeyUp
        Dim txtBox As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

        Dim currDimensionValue As Integer
        Dim oppositeDimensionValue As Integer

        If txtBox.Text = "" Then
            currDimensionValue = 0
        Else
            currDimensionValue = Integer.Parse(txtBox.Text, System.Globalization.CultureInfo.InvariantCulture)
        End If


        ' validate VIDWIDTH
        If currDimensionValue > 2000 Or currDimensionValue = 0 Then
            If _lastWidth > 2000 Then
                txtBox.Text = 1980
                currDimensionValue = 1980
            Else
                txtBox.Text = _lastWidth
                currDimensionValue = _lastWidth
            End If
        End If


        'determine the other dimension to calculate the effective AspectRatio
        If txtBox.Name = tbxProfileWidth.Name And cbxLockAspectRatio.Checked Then
            ' An empty height box counts as 0, so the height is computed from the width.
            oppositeDimensionValue = If(Me.tbxProfileHeight.Text = "", 0, Integer.Parse(Me.tbxProfileHeight.Text, System.Globalization.CultureInfo.InvariantCulture))
            ' With Lock Aspect Ratio checked, GetAspectRatioCategory of the width and current
            ' height decides what happens. Category 0 recomputes the height box through
            ' SetHeightFromWidth, category 2 restores _lastWidth, and any other value changes
            ' nothing. The name check always holds here, since only tbxProfileWidth is wired to
            ' this handler.
            If GetAspectRatioCategory(currDimensionValue, oppositeDimensionValue) = 0 Then
                SetHeightFromWidth(currDimensionValue, oppositeDimensionValue, tbxProfileHeight)
            ElseIf GetAspectRatioCategory(currDimensionValue, oppositeDimensionValue) = 2 Then  'when current input > maximum
                txtBox.Text = _lastWidth
            End If

        End If

    End Sub

#End Region

End Class
