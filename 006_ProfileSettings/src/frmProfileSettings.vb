' Builds the profile settings dialog. It creates every control, nests them in panels and group
' boxes, and loads their text, sizes and positions from the form's localized resources. Video
' settings (compressor, frame rate, bitrate, aspect ratio and a nested dimensions box) sit in one
' group, and audio settings (compressor, bitrate, frequency, channels) sit in another, stacked in
' a two-row table. Construction follows a fixed order: create all controls, suspend layout,
' configure and parent each one, then resume layout so positions are computed once. OK and Cancel
' carry dialog results, so ShowDialog returns which one closed the form.
Partial Class frmProfileSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeControls()
        ' The container holds components that are not controls, such as the tooltip created below,
        ' so disposing the container also disposes them.
        Me.components = New System.ComponentModel.Container()
        ' The resource manager is keyed to this form's type, so it reads the resources embedded
        ' for frmProfileSettings under the current UI culture. Each ApplyResources call below
        ' copies the properties stored under a control's name, such as text, location and size,
        ' onto that control.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProfileSettings))
        ' Every control is instantiated before any property is set or any parent is assigned,
        ' because the containers configured further down add children that must already exist.
        Me.pnlbutton = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnSaveProfile = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbxBottomSeparator = New System.Windows.Forms.GroupBox()
        Me.btnRestoreDefaults = New System.Windows.Forms.Button()
        Me.lblProfileAudioCompressors = New System.Windows.Forms.Label()
        Me.lblProfilesFrequencyUnit = New System.Windows.Forms.Label()
        Me.lblProfileFrequency = New System.Windows.Forms.Label()
        Me.lblProfileAudioBitrate = New System.Windows.Forms.Label()
        Me.rbtnStereoProfiles = New System.Windows.Forms.RadioButton()
        Me.cboProfileAudioCompressors = New System.Windows.Forms.ComboBox()
        Me.lblProfilesAudioBitrateUnit = New System.Windows.Forms.Label()
        Me.lblProfileAudioCompressorsValue = New System.Windows.Forms.Label()
        Me.lblProfileAudioBitrateValue = New System.Windows.Forms.Label()
        Me.cboProfileFrameRates = New System.Windows.Forms.ComboBox()
        Me.cboProfileBitRate = New System.Windows.Forms.ComboBox()
        Me.lblProfileFrequencyValue = New System.Windows.Forms.Label()
        Me.gbxAudioSettings = New System.Windows.Forms.GroupBox()
        Me.lblChannelWarningNote = New System.Windows.Forms.Label()
        Me.cboProfileChannels = New System.Windows.Forms.ComboBox()
        Me.lblProfileAudioChannelValue = New System.Windows.Forms.Label()
        Me.rbtnMonoProfiles = New System.Windows.Forms.RadioButton()
        Me.cboProfileAudioFrequency = New System.Windows.Forms.ComboBox()
        Me.lblChannels = New System.Windows.Forms.Label()
        Me.cboProfileAudioBitRate = New System.Windows.Forms.ComboBox()
        Me.lblDpiCheck = New System.Windows.Forms.Label()
        Me.lblContainer = New System.Windows.Forms.Label()
        Me.cboContainer = New System.Windows.Forms.ComboBox()
        Me.tbpnlProfileSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.gbxVideoSettings = New System.Windows.Forms.GroupBox()
        Me.cboProfileAspectRatio = New System.Windows.Forms.ComboBox()
        Me.lblProfileAspectRatio = New System.Windows.Forms.Label()
        Me.lblProfileBitrateValue = New System.Windows.Forms.Label()
        Me.lblProfileFrameRateValue = New System.Windows.Forms.Label()
        Me.lblProfileVideoCompressorsValue = New System.Windows.Forms.Label()
        Me.lblProfileVideoCompressors = New System.Windows.Forms.Label()
        Me.lblProfileBitrate = New System.Windows.Forms.Label()
        Me.lblProfileFrameRateUnit = New System.Windows.Forms.Label()
        Me.lblProfileBitrateUnit = New System.Windows.Forms.Label()
        Me.cboProfileVideoCompressors = New System.Windows.Forms.ComboBox()
        Me.gbxDimensions = New System.Windows.Forms.GroupBox()
        Me.lblDimensionWarningNote = New System.Windows.Forms.Label()
        Me.gbxCustomBox = New System.Windows.Forms.GroupBox()
        Me.cbxLockAspectRatio = New System.Windows.Forms.CheckBox()
        Me.tbxProfileHeight = New System.Windows.Forms.TextBox()
        Me.tbxProfileWidth = New System.Windows.Forms.TextBox()
        Me.lblCross = New System.Windows.Forms.Label()
        Me.rbtnKeepDimensions = New System.Windows.Forms.RadioButton()
        Me.cboProfileVideoDimensions = New System.Windows.Forms.ComboBox()
        Me.rbtnChangeDimensions = New System.Windows.Forms.RadioButton()
        Me.lblProfileVideoDimension = New System.Windows.Forms.Label()
        Me.lblProfileFrameRate = New System.Windows.Forms.Label()
        ' The tooltip is constructed with the components container so its lifetime follows the
        ' form's. It is passed to SetTooltipComponent and is not kept in a local here.
        Me.SetTooltipComponent(New System.Windows.Forms.ToolTip(Me.components))
        Me.lblProfileName = New System.Windows.Forms.Label()
        Me.lblContainerValue = New System.Windows.Forms.Label()
        Me.gbxTooSeparator = New System.Windows.Forms.GroupBox()
        Me.lblCompressor = New System.Windows.Forms.Label()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.pnlTopHdr = New System.Windows.Forms.Panel()
        Me.pbxPCustomizeProfileDecive = New System.Windows.Forms.PictureBox()
        ' Layout is suspended on each container and on the form before children are added and
        ' sized, so the many property changes below do not each trigger a layout pass. Every
        ' SuspendLayout here has a matching ResumeLayout at the end, and the pairs must stay
        ' balanced.
        Me.pnlbutton.SuspendLayout()
        Me.gbxAudioSettings.SuspendLayout()
        Me.tbpnlProfileSettings.SuspendLayout()
        Me.gbxVideoSettings.SuspendLayout()
        Me.gbxDimensions.SuspendLayout()
        Me.gbxCustomBox.SuspendLayout()
        Me.pnlTopHdr.SuspendLayout()
        ' The picture box is initialized through ISupportInitialize, so its property changes are
        ' batched until the EndInit call at the end.
        CType(Me.pbxPCustomizeProfileDecive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlbutton
        '
        Me.pnlbutton.Controls.Add(Me.btnHelp)
        Me.pnlbutton.Controls.Add(Me.btnSaveProfile)
        Me.pnlbutton.Controls.Add(Me.btnCancel)
        Me.pnlbutton.Controls.Add(Me.btnOk)
        Me.pnlbutton.Controls.Add(Me.gbxBottomSeparator)
        ' The panel's own size and position come from the resource entries named "pnlbutton",
        ' applied after its children are attached.
        resources.ApplyResources(Me.pnlbutton, "pnlbutton")
        Me.pnlbutton.Name = "pnlbutton"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnSaveProfile
        '
        resources.ApplyResources(Me.btnSaveProfile, "btnSaveProfile")
        Me.btnSaveProfile.Name = "btnSaveProfile"
        ' Tab and Shift+Tab skip Save Profile, though it can still be clicked.
        Me.btnSaveProfile.TabStop = False
        Me.btnSaveProfile.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        ' Clicking Cancel sets the form's DialogResult to Cancel, which closes a form shown with
        ' ShowDialog without needing a click handler.
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        ' OK likewise closes a modal form with DialogResult.OK. Because of the AcceptButton
        ' setting below, pressing Enter does the same.
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'gbxBottomSeparator
        '
        resources.ApplyResources(Me.gbxBottomSeparator, "gbxBottomSeparator")
        Me.gbxBottomSeparator.Name = "gbxBottomSeparator"
        ' This group box serves only as a separator line, so it is kept out of the tab order.
        Me.gbxBottomSeparator.TabStop = False
        '
        'btnRestoreDefaults
        '
        resources.ApplyResources(Me.btnRestoreDefaults, "btnRestoreDefaults")
        ' Restore Defaults is parented to the form itself rather than to the button panel, so it
        ' does not move with pnlbutton.
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.UseVisualStyleBackColor = True
        '
        'lblProfileAudioCompressors
        '
        resources.ApplyResources(Me.lblProfileAudioCompressors, "lblProfileAudioCompressors")
        Me.lblProfileAudioCompressors.Name = "lblProfileAudioCompressors"
        '
        'lblProfilesFrequencyUnit
        '
        resources.ApplyResources(Me.lblProfilesFrequencyUnit, "lblProfilesFrequencyUnit")
        Me.lblProfilesFrequencyUnit.Name = "lblProfilesFrequencyUnit"
        '
        'lblProfileFrequency
        '
        resources.ApplyResources(Me.lblProfileFrequency, "lblProfileFrequency")
        Me.lblProfileFrequency.Name = "lblProfileFrequency"
        '
        'lblProfileAudioBitrate
        '
        resources.ApplyResources(Me.lblProfileAudioBitrate, "lblProfileAudioBitrate")
        Me.lblProfileAudioBitrate.Name = "lblProfileAudioBitrate"
        '
        'rbtnStereoProfiles
        '
        resources.ApplyResources(Me.rbtnStereoProfiles, "rbtnStereoProfiles")
        ' Stereo starts selected. It and the mono button share gbxAudioSettings as parent, so
        ' checking one unchecks the other.
        Me.rbtnStereoProfiles.Checked = True
        Me.rbtnStereoProfiles.Name = "rbtnStereoProfiles"
        ' Only the checked button of the pair is a tab stop, so tabbing into the audio group lands
        ' on the current selection.
        Me.rbtnStereoProfiles.TabStop = True
        Me.rbtnStereoProfiles.UseVisualStyleBackColor = True
        '
        'cboProfileAudioCompressors
        '
        Me.cboProfileAudioCompressors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' FormattingEnabled makes the combo box raise its Format event and honour FormatString
        ' when it turns items into display text.
        Me.cboProfileAudioCompressors.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileAudioCompressors, "cboProfileAudioCompressors")
        Me.cboProfileAudioCompressors.Name = "cboProfileAudioCompressors"
        '
        'lblProfilesAudioBitrateUnit
        '
        resources.ApplyResources(Me.lblProfilesAudioBitrateUnit, "lblProfilesAudioBitrateUnit")
        Me.lblProfilesAudioBitrateUnit.Name = "lblProfilesAudioBitrateUnit"
        '
        'lblProfileAudioCompressorsValue
        '
        resources.ApplyResources(Me.lblProfileAudioCompressorsValue, "lblProfileAudioCompressorsValue")
        Me.lblProfileAudioCompressorsValue.Name = "lblProfileAudioCompressorsValue"
        '
        'lblProfileAudioBitrateValue
        '
        resources.ApplyResources(Me.lblProfileAudioBitrateValue, "lblProfileAudioBitrateValue")
        Me.lblProfileAudioBitrateValue.Name = "lblProfileAudioBitrateValue"
        '
        'cboProfileFrameRates
        '
        Me.cboProfileFrameRates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileFrameRates.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileFrameRates, "cboProfileFrameRates")
        Me.cboProfileFrameRates.Name = "cboProfileFrameRates"
        '
        'cboProfileBitRate
        '
        Me.cboProfileBitRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileBitRate.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileBitRate, "cboProfileBitRate")
        Me.cboProfileBitRate.Name = "cboProfileBitRate"
        '
        'lblProfileFrequencyValue
        '
        resources.ApplyResources(Me.lblProfileFrequencyValue, "lblProfileFrequencyValue")
        Me.lblProfileFrequencyValue.Name = "lblProfileFrequencyValue"
        '
        'gbxAudioSettings
        '
        resources.ApplyResources(Me.gbxAudioSettings, "gbxAudioSettings")
        ' Adding the audio controls to this group box makes it their parent. Their resource
        ' positions are therefore relative to the box, and they move with it inside the table.
        Me.gbxAudioSettings.Controls.Add(Me.lblChannelWarningNote)
        Me.gbxAudioSettings.Controls.Add(Me.cboProfileChannels)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileAudioChannelValue)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileAudioCompressorsValue)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileAudioBitrateValue)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileFrequencyValue)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfilesAudioBitrateUnit)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileAudioCompressors)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfilesFrequencyUnit)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileFrequency)
        Me.gbxAudioSettings.Controls.Add(Me.lblProfileAudioBitrate)
        Me.gbxAudioSettings.Controls.Add(Me.rbtnStereoProfiles)
        Me.gbxAudioSettings.Controls.Add(Me.cboProfileAudioCompressors)
        Me.gbxAudioSettings.Controls.Add(Me.rbtnMonoProfiles)
        Me.gbxAudioSettings.Controls.Add(Me.cboProfileAudioFrequency)
        Me.gbxAudioSettings.Controls.Add(Me.lblChannels)
        Me.gbxAudioSettings.Controls.Add(Me.cboProfileAudioBitRate)
        Me.gbxAudioSettings.Name = "gbxAudioSettings"
        Me.gbxAudioSettings.TabStop = False
        '
        'lblChannelWarningNote
        '
        Me.lblChannelWarningNote.AutoEllipsis = True
        ' A transparent back colour lets the group box background show through behind the warning
        ' text.
        Me.lblChannelWarningNote.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblChannelWarningNote, "lblChannelWarningNote")
        Me.lblChannelWarningNote.Name = "lblChannelWarningNote"
        ' Compatible text rendering draws this label with GDI+ graphics instead of GDI, which
        ' measures and wraps text differently.
        Me.lblChannelWarningNote.UseCompatibleTextRendering = True
        '
        'cboProfileChannels
        '
        Me.cboProfileChannels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileChannels.FormattingEnabled = True
        ' The channel list gets exactly three entries, read from the keys
        ' "cboProfileChannels.Items", "Items1" and "Items2". Their text is therefore localized,
        ' and their order fixes the indices 0, 1 and 2.
        Me.cboProfileChannels.Items.AddRange(New Object() {resources.GetString("cboProfileChannels.Items"), resources.GetString("cboProfileChannels.Items1"), resources.GetString("cboProfileChannels.Items2")})
        resources.ApplyResources(Me.cboProfileChannels, "cboProfileChannels")
        Me.cboProfileChannels.Name = "cboProfileChannels"
        '
        'lblProfileAudioChannelValue
        '
        resources.ApplyResources(Me.lblProfileAudioChannelValue, "lblProfileAudioChannelValue")
        Me.lblProfileAudioChannelValue.Name = "lblProfileAudioChannelValue"
        '
        'rbtnMonoProfiles
        '
        resources.ApplyResources(Me.rbtnMonoProfiles, "rbtnMonoProfiles")
        ' Mono starts unchecked and keeps the default TabStop, leaving stereo as the pair's only
        ' tab stop.
        Me.rbtnMonoProfiles.Name = "rbtnMonoProfiles"
        Me.rbtnMonoProfiles.UseVisualStyleBackColor = True
        '
        'cboProfileAudioFrequency
        '
        Me.cboProfileAudioFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileAudioFrequency.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileAudioFrequency, "cboProfileAudioFrequency")
        Me.cboProfileAudioFrequency.Name = "cboProfileAudioFrequency"
        '
        'lblChannels
        '
        resources.ApplyResources(Me.lblChannels, "lblChannels")
        Me.lblChannels.Name = "lblChannels"
        '
        'cboProfileAudioBitRate
        '
        Me.cboProfileAudioBitRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileAudioBitRate.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileAudioBitRate, "cboProfileAudioBitRate")
        Me.cboProfileAudioBitRate.Name = "cboProfileAudioBitRate"
        '
        'lblDpiCheck
        '
        resources.ApplyResources(Me.lblDpiCheck, "lblDpiCheck")
        Me.lblDpiCheck.Name = "lblDpiCheck"
        '
        'lblContainer
        '
        resources.ApplyResources(Me.lblContainer, "lblContainer")
        Me.lblContainer.Name = "lblContainer"
        '
        'cboContainer
        '
        Me.cboContainer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContainer.FormattingEnabled = True
        resources.ApplyResources(Me.cboContainer, "cboContainer")
        Me.cboContainer.Name = "cboContainer"
        '
        'tbpnlProfileSettings
        '
        resources.ApplyResources(Me.tbpnlProfileSettings, "tbpnlProfileSettings")
        ' The table puts the video group at column 0, row 0 and the audio group at column 0, row
        ' 1, so video sits above audio. Row and column sizes come from the resources.
        Me.tbpnlProfileSettings.Controls.Add(Me.gbxVideoSettings, 0, 0)
        Me.tbpnlProfileSettings.Controls.Add(Me.gbxAudioSettings, 0, 1)
        Me.tbpnlProfileSettings.Name = "tbpnlProfileSettings"
        '
        'gbxVideoSettings
        '
        resources.ApplyResources(Me.gbxVideoSettings, "gbxVideoSettings")
        ' The video group holds the DPI label, the video combo boxes with their caption, value and
        ' unit labels, and the nested dimensions group box.
        Me.gbxVideoSettings.Controls.Add(Me.lblDpiCheck)
        Me.gbxVideoSettings.Controls.Add(Me.cboProfileAspectRatio)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileAspectRatio)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileBitrateValue)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileFrameRateValue)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileVideoCompressorsValue)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileVideoCompressors)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileBitrate)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileFrameRateUnit)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileBitrateUnit)
        Me.gbxVideoSettings.Controls.Add(Me.cboProfileVideoCompressors)
        Me.gbxVideoSettings.Controls.Add(Me.gbxDimensions)
        Me.gbxVideoSettings.Controls.Add(Me.lblProfileFrameRate)
        Me.gbxVideoSettings.Controls.Add(Me.cboProfileFrameRates)
        Me.gbxVideoSettings.Controls.Add(Me.cboProfileBitRate)
        Me.gbxVideoSettings.Name = "gbxVideoSettings"
        Me.gbxVideoSettings.TabStop = False
        '
        'cboProfileAspectRatio
        '
        Me.cboProfileAspectRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileAspectRatio.FormattingEnabled = True
        ' Aspect ratio also gets three localized entries from resources, with indices 0 to 2 in
        ' the order listed.
        Me.cboProfileAspectRatio.Items.AddRange(New Object() {resources.GetString("cboProfileAspectRatio.Items"), resources.GetString("cboProfileAspectRatio.Items1"), resources.GetString("cboProfileAspectRatio.Items2")})
        resources.ApplyResources(Me.cboProfileAspectRatio, "cboProfileAspectRatio")
        Me.cboProfileAspectRatio.Name = "cboProfileAspectRatio"
        '
        'lblProfileAspectRatio
        '
        resources.ApplyResources(Me.lblProfileAspectRatio, "lblProfileAspectRatio")
        Me.lblProfileAspectRatio.Name = "lblProfileAspectRatio"
        '
        'lblProfileBitrateValue
        '
        resources.ApplyResources(Me.lblProfileBitrateValue, "lblProfileBitrateValue")
        Me.lblProfileBitrateValue.Name = "lblProfileBitrateValue"
        '
        'lblProfileFrameRateValue
        '
        resources.ApplyResources(Me.lblProfileFrameRateValue, "lblProfileFrameRateValue")
        Me.lblProfileFrameRateValue.Name = "lblProfileFrameRateValue"
        '
        'lblProfileVideoCompressorsValue
        '
        resources.ApplyResources(Me.lblProfileVideoCompressorsValue, "lblProfileVideoCompressorsValue")
        Me.lblProfileVideoCompressorsValue.Name = "lblProfileVideoCompressorsValue"
        '
        'lblProfileVideoCompressors
        '
        resources.ApplyResources(Me.lblProfileVideoCompressors, "lblProfileVideoCompressors")
        Me.lblProfileVideoCompressors.Name = "lblProfileVideoCompressors"
        '
        'lblProfileBitrate
        '
        resources.ApplyResources(Me.lblProfileBitrate, "lblProfileBitrate")
        Me.lblProfileBitrate.Name = "lblProfileBitrate"
        '
        'lblProfileFrameRateUnit
        '
        resources.ApplyResources(Me.lblProfileFrameRateUnit, "lblProfileFrameRateUnit")
        Me.lblProfileFrameRateUnit.Name = "lblProfileFrameRateUnit"
        '
        'lblProfileBitrateUnit
        '
        resources.ApplyResources(Me.lblProfileBitrateUnit, "lblProfileBitrateUnit")
        Me.lblProfileBitrateUnit.Name = "lblProfileBitrateUnit"
        '
        'cboProfileVideoCompressors
        '
        Me.cboProfileVideoCompressors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileVideoCompressors.FormattingEnabled = True
        resources.ApplyResources(Me.cboProfileVideoCompressors, "cboProfileVideoCompressors")
        Me.cboProfileVideoCompressors.Name = "cboProfileVideoCompressors"
        '
        'gbxDimensions
        '
        resources.ApplyResources(Me.gbxDimensions, "gbxDimensions")
        ' The dimensions group is itself inside the video group and holds the custom width and
        ' height box, giving three levels of nested group boxes.
        Me.gbxDimensions.Controls.Add(Me.lblDimensionWarningNote)
        Me.gbxDimensions.Controls.Add(Me.gbxCustomBox)
        Me.gbxDimensions.Controls.Add(Me.rbtnKeepDimensions)
        Me.gbxDimensions.Controls.Add(Me.cboProfileVideoDimensions)
        Me.gbxDimensions.Controls.Add(Me.rbtnChangeDimensions)
        Me.gbxDimensions.Controls.Add(Me.lblProfileVideoDimension)
        ' The black foreground set on this group is inherited by any child that does not set its
        ' own ForeColor.
        Me.gbxDimensions.ForeColor = System.Drawing.Color.Black
        Me.gbxDimensions.Name = "gbxDimensions"
        Me.gbxDimensions.TabStop = False
        '
        'lblDimensionWarningNote
        '
        Me.lblDimensionWarningNote.AutoEllipsis = True
        Me.lblDimensionWarningNote.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDimensionWarningNote, "lblDimensionWarningNote")
        Me.lblDimensionWarningNote.Name = "lblDimensionWarningNote"
        Me.lblDimensionWarningNote.UseCompatibleTextRendering = True
        '
        'gbxCustomBox
        '
        Me.gbxCustomBox.Controls.Add(Me.cbxLockAspectRatio)
        Me.gbxCustomBox.Controls.Add(Me.tbxProfileHeight)
        Me.gbxCustomBox.Controls.Add(Me.tbxProfileWidth)
        Me.gbxCustomBox.Controls.Add(Me.lblCross)
        resources.ApplyResources(Me.gbxCustomBox, "gbxCustomBox")
        Me.gbxCustomBox.Name = "gbxCustomBox"
        Me.gbxCustomBox.TabStop = False
        '
        'cbxLockAspectRatio
        '
        Me.cbxLockAspectRatio.AutoEllipsis = True
        ' Checked and CheckState are set together so they agree, and the aspect ratio lock starts
        ' on.
        Me.cbxLockAspectRatio.Checked = True
        Me.cbxLockAspectRatio.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.cbxLockAspectRatio, "cbxLockAspectRatio")
        Me.cbxLockAspectRatio.Name = "cbxLockAspectRatio"
        Me.cbxLockAspectRatio.UseVisualStyleBackColor = True
        '
        'tbxProfileHeight
        '
        resources.ApplyResources(Me.tbxProfileHeight, "tbxProfileHeight")
        Me.tbxProfileHeight.Name = "tbxProfileHeight"
        ' The Tag strings "Height" and "Width" let code that receives one of these boxes as a
        ' plain Control tell which dimension it holds without comparing references.
        Me.tbxProfileHeight.Tag = "Height"
        '
        'tbxProfileWidth
        '
        resources.ApplyResources(Me.tbxProfileWidth, "tbxProfileWidth")
        Me.tbxProfileWidth.Name = "tbxProfileWidth"
        Me.tbxProfileWidth.Tag = "Width"
        '
        'lblCross
        '
        resources.ApplyResources(Me.lblCross, "lblCross")
        Me.lblCross.Name = "lblCross"
        '
        'rbtnKeepDimensions
        '
        resources.ApplyResources(Me.rbtnKeepDimensions, "rbtnKeepDimensions")
        ' Keep Dimensions starts selected over Change Dimensions. Both share gbxDimensions as
        ' parent, so they form their own exclusive pair, separate from the stereo and mono
        ' buttons.
        Me.rbtnKeepDimensions.Checked = True
        Me.rbtnKeepDimensions.Name = "rbtnKeepDimensions"
        Me.rbtnKeepDimensions.TabStop = True
        Me.rbtnKeepDimensions.UseVisualStyleBackColor = True
        '
        'cboProfileVideoDimensions
        '
        Me.cboProfileVideoDimensions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboProfileVideoDimensions, "cboProfileVideoDimensions")
        Me.cboProfileVideoDimensions.FormattingEnabled = True
        Me.cboProfileVideoDimensions.Name = "cboProfileVideoDimensions"
        '
        'rbtnChangeDimensions
        '
        resources.ApplyResources(Me.rbtnChangeDimensions, "rbtnChangeDimensions")
        Me.rbtnChangeDimensions.Name = "rbtnChangeDimensions"
        Me.rbtnChangeDimensions.UseVisualStyleBackColor = True
        '
        'lblProfileVideoDimension
        '
        resources.ApplyResources(Me.lblProfileVideoDimension, "lblProfileVideoDimension")
        Me.lblProfileVideoDimension.Name = "lblProfileVideoDimension"
        '
        'lblProfileFrameRate
        '
        resources.ApplyResources(Me.lblProfileFrameRate, "lblProfileFrameRate")
        Me.lblProfileFrameRate.Name = "lblProfileFrameRate"
        '
        'lblProfileName
        '
        Me.lblProfileName.AutoEllipsis = True
        resources.ApplyResources(Me.lblProfileName, "lblProfileName")
        Me.lblProfileName.Name = "lblProfileName"
        '
        'lblContainerValue
        '
        resources.ApplyResources(Me.lblContainerValue, "lblContainerValue")
        Me.lblContainerValue.Name = "lblContainerValue"
        '
        'gbxTooSeparator
        '
        resources.ApplyResources(Me.gbxTooSeparator, "gbxTooSeparator")
        ' Like the bottom separator, this group box only draws a line, here inside the header
        ' panel.
        Me.gbxTooSeparator.Name = "gbxTooSeparator"
        Me.gbxTooSeparator.TabStop = False
        '
        'lblCompressor
        '
        resources.ApplyResources(Me.lblCompressor, "lblCompressor")
        ' The blue foreground is set in code rather than from resources, so it stays the same in
        ' every culture.
        Me.lblCompressor.ForeColor = System.Drawing.Color.Blue
        Me.lblCompressor.Name = "lblCompressor"
        '
        'GroupBox19
        '
        resources.ApplyResources(Me.GroupBox19, "GroupBox19")
        ' GroupBox19 is added straight to the form and has no children, so it only draws a frame
        ' or line wherever its resources place it.
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.TabStop = False
        '
        'pnlTopHdr
        '
        Me.pnlTopHdr.BackColor = System.Drawing.Color.White
        Me.pnlTopHdr.Controls.Add(Me.pbxPCustomizeProfileDecive)
        Me.pnlTopHdr.Controls.Add(Me.gbxTooSeparator)
        Me.pnlTopHdr.Controls.Add(Me.lblProfileName)
        resources.ApplyResources(Me.pnlTopHdr, "pnlTopHdr")
        Me.pnlTopHdr.Name = "pnlTopHdr"
        '
        'pbxPCustomizeProfileDecive
        '
        resources.ApplyResources(Me.pbxPCustomizeProfileDecive, "pbxPCustomizeProfileDecive")
        Me.pbxPCustomizeProfileDecive.Name = "pbxPCustomizeProfileDecive"
        Me.pbxPCustomizeProfileDecive.TabStop = False
        '
        'frmProfileSettings
        '
        Me.AcceptButton = Me.btnOk
        ' The "$this" key holds the form's own localized properties, such as its title and client
        ' size.
        resources.ApplyResources(Me, "$this")
        ' Font scaling resizes the form and its children in proportion when the system font
        ' differs from the font the layout was built with.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        ' The order of these adds sets the form's z-order: btnRestoreDefaults is added first and
        ' is frontmost, and pnlbutton is added last and is furthest back.
        Me.Controls.Add(Me.btnRestoreDefaults)
        Me.Controls.Add(Me.lblContainerValue)
        Me.Controls.Add(Me.lblContainer)
        Me.Controls.Add(Me.cboContainer)
        Me.Controls.Add(Me.tbpnlProfileSettings)
        Me.Controls.Add(Me.lblCompressor)
        Me.Controls.Add(Me.GroupBox19)
        Me.Controls.Add(Me.pnlTopHdr)
        Me.Controls.Add(Me.pnlbutton)
        ' A fixed dialog border, with maximize and minimize disabled, keeps the form at the size
        ' given by its resources.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ' KeyPreview passes key events to the form's own key handlers before the focused control
        ' receives them.
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProfileSettings"
        ' The dialog gets no taskbar button of its own.
        Me.ShowInTaskbar = False
        ' Each container resumes layout without an immediate pass. PerformLayout then lays out the
        ' group boxes whose children were added or moved, and the form's own pass at the end runs
        ' only after every container has resumed.
        Me.pnlbutton.ResumeLayout(False)
        Me.gbxAudioSettings.ResumeLayout(False)
        Me.gbxAudioSettings.PerformLayout()
        Me.tbpnlProfileSettings.ResumeLayout(False)
        Me.gbxVideoSettings.ResumeLayout(False)
        Me.gbxVideoSettings.PerformLayout()
        Me.gbxDimensions.ResumeLayout(False)
        Me.gbxDimensions.PerformLayout()
        Me.gbxCustomBox.ResumeLayout(False)
        Me.gbxCustomBox.PerformLayout()
        Me.pnlTopHdr.ResumeLayout(False)
        ' EndInit closes the picture box initialization begun above and applies its deferred
        ' property changes.
        CType(Me.pbxPCustomizeProfileDecive, System.ComponentModel.ISupportInitialize).EndInit()
        ' Resuming the form without a pass and then calling PerformLayout gives one layout of the
        ' whole window once all children are in place.
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
