Partial Public Class frmProfileSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlbutton As System.Windows.Forms.Panel
    Friend WithEvents btnSaveProfile As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblProfileAudioCompressors As System.Windows.Forms.Label
    Friend WithEvents lblProfilesFrequencyUnit As System.Windows.Forms.Label
    Friend WithEvents lblProfileFrequency As System.Windows.Forms.Label
    Friend WithEvents lblProfileAudioBitrate As System.Windows.Forms.Label
    Friend WithEvents rbtnStereoProfiles As System.Windows.Forms.RadioButton
    Friend WithEvents cboProfileAudioCompressors As System.Windows.Forms.ComboBox
    Friend WithEvents lblProfilesAudioBitrateUnit As System.Windows.Forms.Label
    Friend WithEvents lblProfileAudioCompressorsValue As System.Windows.Forms.Label
    Friend WithEvents lblProfileAudioBitrateValue As System.Windows.Forms.Label
    Friend WithEvents cboProfileFrameRates As System.Windows.Forms.ComboBox
    Friend WithEvents cboProfileBitRate As System.Windows.Forms.ComboBox
    Friend WithEvents lblProfileFrequencyValue As System.Windows.Forms.Label
    Friend WithEvents gbxAudioSettings As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnMonoProfiles As System.Windows.Forms.RadioButton
    Friend WithEvents cboProfileAudioFrequency As System.Windows.Forms.ComboBox
    Friend WithEvents lblChannels As System.Windows.Forms.Label
    Friend WithEvents cboProfileAudioBitRate As System.Windows.Forms.ComboBox
    Friend WithEvents lblContainer As System.Windows.Forms.Label
    Friend WithEvents cboContainer As System.Windows.Forms.ComboBox
    Friend WithEvents tbpnlProfileSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbxVideoSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblProfileBitrateValue As System.Windows.Forms.Label
    Friend WithEvents lblProfileFrameRateValue As System.Windows.Forms.Label
    Friend WithEvents lblProfileVideoCompressorsValue As System.Windows.Forms.Label
    Friend WithEvents lblProfileVideoCompressors As System.Windows.Forms.Label
    Friend WithEvents lblProfileBitrate As System.Windows.Forms.Label
    Friend WithEvents lblProfileFrameRateUnit As System.Windows.Forms.Label
    Friend WithEvents lblProfileBitrateUnit As System.Windows.Forms.Label
    Friend WithEvents cboProfileVideoCompressors As System.Windows.Forms.ComboBox
    Friend WithEvents gbxDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents lblDimensionWarningNote As System.Windows.Forms.Label
    Friend WithEvents gbxCustomBox As System.Windows.Forms.GroupBox
    Friend WithEvents cbxLockAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents tbxProfileHeight As System.Windows.Forms.TextBox
    Friend WithEvents tbxProfileWidth As System.Windows.Forms.TextBox
    Friend WithEvents lblCross As System.Windows.Forms.Label
    Friend WithEvents rbtnKeepDimensions As System.Windows.Forms.RadioButton
    Friend WithEvents cboProfileVideoDimensions As System.Windows.Forms.ComboBox
    Friend WithEvents rbtnChangeDimensions As System.Windows.Forms.RadioButton
    Friend WithEvents lblProfileVideoDimension As System.Windows.Forms.Label
    Friend WithEvents lblProfileFrameRate As System.Windows.Forms.Label
    Friend WithEvents TooltipComponent As System.Windows.Forms.ToolTip
    Friend WithEvents lblProfileName As System.Windows.Forms.Label
    Friend WithEvents lblContainerValue As System.Windows.Forms.Label
    Friend WithEvents gbxTooSeparator As System.Windows.Forms.GroupBox
    Private components As System.ComponentModel.IContainer
    Private Const _customVideoDimensions As String = ResourceStrings.customDimensionsFF

    Private Sub SetTooltipComponent(ByVal toolTip As System.Windows.Forms.ToolTip)
        TooltipComponent = toolTip
    End Sub

    Private Function GetTooltipComponent() As System.Windows.Forms.ToolTip
        Return TooltipComponent
    End Function
End Class
