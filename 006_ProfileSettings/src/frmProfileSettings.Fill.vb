' Fills and lays out a profile settings dialog from one ProfileFormatSettings held in
' CurrentFormatSettings. The constructor stores the profile, the custom profile list, the device
' image and the profile directory, and derives the custom profile path and name.
' FillFrmProfileSettingUI then fills the container choice and the dimension options, and
' FillVideoProfileSettings and FillAudioProfileSettings fill the codec choices for one container
' index. The Display and aspect-ratio methods show or hide group boxes and shift table rows by
' offsets multiplied by gbl_ScaleYFactor. IsInitializing and _isCustomProfile are read here to
' decide what each method does, but nothing in this file assigns them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel
Imports FFConversionSettings
Imports Tools
Imports CustomMessageDialog
Imports System.CodeDom.Compiler
Imports PersistenceSettings
Imports System.Xml.Serialization


Partial Public Class frmProfileSettings
    Inherits System.Windows.Forms.Form

#Region "Form Property variables"
    ''' <summary>
    ''' Win32 call that maps a string to a message number; the same string gives the same number in
    ''' every process, and zero means the call failed.
    ''' </summary>
    Public Declare Auto Function RegisterWindowMessage Lib "User32.Dll" Alias "RegisterWindowMessage" _
           (ByVal lpString As String) As Integer

    Friend WithEvents pbxPCustomizeProfileDecive As System.Windows.Forms.PictureBox
    Friend WithEvents lblCompressor As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxBottomSeparator As System.Windows.Forms.GroupBox
    Friend WithEvents pnlTopHdr As System.Windows.Forms.Panel
    Friend WithEvents lblProfileAudioChannelValue As System.Windows.Forms.Label
    Friend WithEvents lblProfileAspectRatio As System.Windows.Forms.Label
    Friend WithEvents cboProfileAspectRatio As System.Windows.Forms.ComboBox
    Friend WithEvents lblDpiCheck As System.Windows.Forms.Label
    Friend WithEvents cboProfileChannels As System.Windows.Forms.ComboBox
    Friend WithEvents lblChannelWarningNote As System.Windows.Forms.Label
    Friend WithEvents btnRestoreDefaults As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button

    ''' <summary>
    ''' Both factors start at 0.0, so every scaled offset below is zero until a caller assigns them;
    ''' at 1.25, a 20-unit row change becomes 25.
    ''' </summary>
    Public gbl_ScaleXFactor As Double = 0.0
    Public gbl_ScaleYFactor As Double = 0.0
    Public lastSelectedProfile As PersistenceSettings.PersistenceSettings.ProfileSettings
    Private _profileFormatType As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType
    Private NewProfileName As String
    Private CustomProfileDirectory As String
    Private CurrentFormatSettings As FFConversionSettings.ProfileFormatSettings

    Private CustomProfileEntries As List(Of String)
    ''' <summary>
    ''' Cached count whose setter prefers the real list size over the value passed in.
    ''' </summary>
    Private _customProfileCount As Integer
    Private CustomProfilePath As String
    Private _deviceImage As Image
    Private DvdDimensionText As String
    Private IsInitializing As Boolean
    Private ConversionSettings As FFConversionSettings
    Private _textBoxWindow As TextBoxWindow
    Public isNewProfileCreated As Boolean
    Private _isCustomProfile As Boolean
    Private EditedFormatSettings As New FFConversionSettings.ProfileFormatSettings
    Private HandledWindowMessage As Integer

#End Region

#Region "Form Event Constructor"
    Public Event EventShowHelp As EventShowHelpEventHandler
#End Region


#Region "Accessors and Mutators"

    Public Property CustomProfileList() As List(Of String)
        Get
            Return CustomProfileEntries
        End Get
        Set(ByVal value As List(Of String))
            CustomProfileEntries = value
        End Set
    End Property

    ''' <summary>
    ''' With a list assigned, the stored count is the list's Count whatever is passed, e.g. 3
    ''' entries and a value of 10 store 3; only with no list is the value itself kept.
    ''' </summary>
    Public Property CustomProfileCount() As Integer
        Get
            Return _customProfileCount
        End Get

        Set(ByVal value As Integer)
            If Not (IsNothing(CustomProfileEntries)) = True Then
                _customProfileCount = CustomProfileEntries.Count
            Else
                _customProfileCount = value
            End If
        End Set
    End Property

    Public Property CustomProfileName() As String
        Get
            Return NewProfileName
        End Get

        Set(ByVal value As String)
            NewProfileName = value
        End Set
    End Property

    Public Property CustomProfileLocation() As String
        Get
            Return CustomProfileDirectory
        End Get

        Set(ByVal value As String)
            CustomProfileDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the full path also updates CustomProfileName, e.g. "folder\Clip.prf" gives "Clip"; a
    ''' Nothing path leaves the name unchanged.
    ''' </summary>
    Public Property CustomProfileFullName() As String
        Get
            Return CustomProfilePath
        End Get

        Set(ByVal value As String)
            CustomProfilePath = value
            If Not (IsNothing(value)) = True Then
                NewProfileName = System.IO.Path.GetFileNameWithoutExtension(value)
            End If
        End Set
    End Property

    Public Property CurrentProfileSettings() As FFConversionSettings.ProfileFormatSettings
        Get
            Return CurrentFormatSettings
        End Get

        Set(ByVal value As FFConversionSettings.ProfileFormatSettings)
            CurrentFormatSettings = value
        End Set
    End Property

    ''' <summary>
    ''' The value passed to the setter is never examined; assigning anything is a request to mark
    ''' the profile modified.
    ''' </summary>
    Public Property IsSettingsChanged() As Boolean
        Get

        End Get

        Set(ByVal value As Boolean)
            ' Marks only once, because of the Contains check, and only when all four conditions
            ' hold: no suffix yet, the save button not showing the "strSaveProfile" text,
            ' IsInitializing True, and not a custom profile.
            If (Not Me.lblProfileName.Text.Contains(Consts.STR_Modified)) And (Not btnSaveProfile.Text.Equals(ReturnResource.GetString("strSaveProfile"))) And Me.IsInitializing And (Not Me._isCustomProfile) Then
                Me.lblProfileName.Text = Me.lblProfileName.Text & Consts.STR_Modified
                Me.btnSaveProfile.Enabled = True
            End If
        End Set
    End Property


    Public Property DvdDimensions() As String
        Get
            Return DvdDimensionText
        End Get
        Set(ByVal value As String)
            DvdDimensionText = value
        End Set
    End Property


#End Region

#Region "FrmProfileSettings Constructor"
    ''' <summary>
    ''' currentProfSettings is ByRef, but it is only copied into the field, so the caller's variable
    ''' is not reassigned here.
    ''' </summary>
    Public Sub New(ByVal profileLocation As String, ByRef currentProfSettings As FFConversionSettings.ProfileFormatSettings, ByVal listOfCustomProfiles As List(Of String), ByVal deviceImage As Image, ByVal lastProfile As PersistenceSettings.PersistenceSettings.ProfileSettings)

        ' This call is required by the Windows Form Designer.
        InitializeControls()
        _textBoxWindow = New TextBoxWindow(tbxProfileHeight)
        _textBoxWindow = New TextBoxWindow(tbxProfileWidth)

        CurrentFormatSettings = currentProfSettings
        CustomProfileList = listOfCustomProfiles
        _deviceImage = deviceImage
        Me.lastSelectedProfile = lastProfile
        CustomProfileDirectory = profileLocation

        ' For a custom profile the path is the directory plus the profile name plus
        ' ProfileSettings.New_x264Profile; going through the property also sets CustomProfileName
        ' to the profile name.
        If currentProfSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.PF_CUSTOM Then
            CustomProfileFullName = System.IO.Path.Combine(CustomProfileDirectory, currentProfSettings.ProfileInfo.Name & ProfileSettings.New_x264Profile)
        Else
            ' Non-custom profiles have no file path, and assigning Nothing leaves
            ' CustomProfileName as it was.
            CustomProfileFullName = Nothing
        End If


        ' The registered message number is stored in HandledWindowMessage; if anything throws, the
        ' exception is swallowed and the field stays 0.
        Try
            Application.DoEvents()
            HandledWindowMessage = RegisterWindowMessage(Convert.ToString(ReturnResource.GetString("RestoreNormalWindowMessageIdentifier")))

            Application.DoEvents()


        Catch ex As Exception

        End Try

    End Sub
#End Region


#Region "Form Public Methods"

    ''' <summary>
    ''' Every step runs inside one Try with an empty Catch, so the first exception silently skips
    ''' all later UI updates.
    ''' </summary>
    Public Sub FillFrmProfileSettingUI()

        Try
            ' Created lazily with the FF engine so that repeated fills reuse one instance.
            If IsNothing(ConversionSettings) Then
                ConversionSettings = New FFConversionSettings(FFConversionSettings.ConversionEngines.ENGINE_FF)
            End If
            If IsNothing(_profileFormatType) Then
                _profileFormatType = Nothing
            End If

            ' The tooltip carries the bare profile name, which stays readable even when the label
            ' gains the modified suffix.
            GetTooltipComponent().SetToolTip(Me.lblProfileName, CurrentFormatSettings.ProfileInfo.Name)


            'set the picture'
            Me.pbxPCustomizeProfileDecive.BackgroundImage = _deviceImage

            Me.cboContainer.Items.Clear()

            'Container
            If CurrentFormatSettings.ContainerFormats.Length = 1 Then
                Me.cboContainer.Visible = False
                Me.lblContainerValue.Visible = True
                Me.lblContainerValue.Text = CurrentFormatSettings.ContainerFormats(0).Name
            Else
                Me.cboContainer.Visible = True
                Me.lblContainerValue.Visible = False
            End If
            For i As Integer = 0 To CurrentFormatSettings.ContainerFormats.Length - 1
                Me.cboContainer.Items.Add(CurrentFormatSettings.ContainerFormats(i).Name)
            Next
            ' Container IDs are treated as one-based, e.g. DefaultContainer.ID = 2 selects the
            ' second item; an ID of 0 gives -1, which clears the selection.
            Me.cboContainer.SelectedIndex = CurrentFormatSettings.DefaultContainer.ID - 1

            Dim profilename As String

            If Me._isCustomProfile = False Then

                profilename = CurrentFormatSettings.ProfileInfo.Name

                ' iPod profiles decide between the aspect-ratio combo and the source-dimension
                ' text by looking for wide or video markers in the profile name.
                If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.PF_APPLE_IPOD Then
                    Dim position As Integer

                    If ((profilename.Contains(Consts.APPLE_IPOD4WIDE) = True Or _
                         profilename.Contains(Consts.APPLE_IPOD_4WIDE_WARNING) = True Or _
                         profilename.Contains(Consts.APPLE_IPOD_WIDE) = True Or _
                         profilename.Contains(Consts.APPLE_IPOD_WIDE_WARNING) = True)) Then
                        position = 1
                    ElseIf profilename.ToUpperInvariant().Contains(ReturnResource.GetString("frmProfileSettingsIPod4Wide")) Then
                        position = 1
                    ElseIf profilename.ToUpperInvariant().Contains(ReturnResource.GetString("frmProfileSettingsIPodWide")) Then
                        position = 1
                    ElseIf profilename.ToUpperInvariant().Contains(ReturnResource.GetString("frmProfileSettingsIPodvideo")) Then
                        position = 1
                    Else
                        position = 0
                    End If

                    ' Integer And Boolean is bitwise: Visible True is -1, so 1 And -1 = 1 (True),
                    ' while a hidden form gives 0, and the combo is only added once the form is
                    ' showing.
                    If (position And Me.Visible) Then
                        'Add combo
                        Call AddAspectRatioCombobox()
                        Me.rbtnKeepDimensions.Text = ReturnResource.GetString("frmProfileSettingsOrgDimensions")
                    Else
                        'Add lbl
                        Me.rbtnKeepDimensions.Text = ReturnResource.GetString("frmProfileSettingsSrcDimension")
                    End If
                Else
                    Me.rbtnKeepDimensions.Text = ReturnResource.GetString("frmProfileSettingsOrgDimensions")
                End If

                ' Resetting the label to the plain name also drops any modified suffix added
                ' earlier.
                Me.lblProfileName.Text = CurrentFormatSettings.ProfileInfo.Name

                If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.PF_CUSTOM Then
                    Me.rbtnChangeDimensions.Checked = CurrentFormatSettings.CurrentSettings.isChangeDimensions
                    Me.cbxLockAspectRatio.Checked = CurrentFormatSettings.CurrentSettings.isLockAspectRatio
                Else

                End If
            Else
                ' Cuts from the last occurrence of the suffix to the end, e.g. "Clip" followed by
                ' the suffix becomes "Clip".
                If Me.lblProfileName.Text.Contains(Consts.STR_Modified) Then
                    Me.lblProfileName.Text = Me.lblProfileName.Text.Remove(Me.lblProfileName.Text.LastIndexOf(Consts.STR_Modified))
                End If

                If CurrentFormatSettings.ProfileInfo.ProfileType = ProfiledFormatType.EnumProfileFormatType.PF_CUSTOM Then
                    Me.rbtnChangeDimensions.Checked = CurrentFormatSettings.CurrentSettings.isChangeDimensions
                    Me.rbtnKeepDimensions.Checked = Not Me.rbtnChangeDimensions.Checked
                    Me.cbxLockAspectRatio.Checked = CurrentFormatSettings.CurrentSettings.isLockAspectRatio
                Else
                    ' For a built-in profile in custom mode, a newly created profile restores its
                    ' edited dimension choices; otherwise the defaults are keep dimensions with
                    ' aspect ratio locked.
                    If Me.isNewProfileCreated Then
                        ' If EditedFormatSettings has no CurrentSettings, the dimension controls
                        ' are left exactly as they were.
                        If Not IsNothing(Me.EditedFormatSettings.CurrentSettings) Then
                            Me.rbtnChangeDimensions.Checked = EditedFormatSettings.CurrentSettings.isChangeDimensions
                            Me.rbtnKeepDimensions.Checked = Not Me.rbtnChangeDimensions.Checked
                            Me.cbxLockAspectRatio.Checked = EditedFormatSettings.CurrentSettings.isLockAspectRatio
                        End If
                    Else
                        Me.rbtnKeepDimensions.Checked = True
                        Me.rbtnChangeDimensions.Checked = Not Me.rbtnKeepDimensions.Checked
                        Me.cbxLockAspectRatio.Checked = True
                    End If
                End If


            End If


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Toggling Enabled as well as Visible keeps a hidden video group from taking input.
    ''' </summary>
    Public Sub DisplayVideoProfileSettings(ByVal hasVideo As Boolean)
        Me.gbxVideoSettings.Enabled = hasVideo
        Me.gbxVideoSettings.Visible = hasVideo

    End Sub

    ''' <summary>
    ''' Does nothing while IsInitializing is set, so row heights are only changed after setup.
    ''' </summary>
    Public Sub DisplayAudioProfileSettings(ByVal hasAudio As Boolean)
        If Me.IsInitializing Then
            Exit Sub
        ElseIf CurrentFormatSettings.ProfileInfo.HasVideo Then
            ' With video, row 0 takes whatever table height row 1 leaves free, e.g. a 400-high
            ' table with row 1 at 150 gives row 0 250.
            Me.tbpnlProfileSettings.RowStyles(0).Height = Me.tbpnlProfileSettings.Height - Me.tbpnlProfileSettings.RowStyles(1).Height
        Else
            ' Audio-only profiles collapse the video row and add 60 scaled units to the audio row
            ' and 20 to the audio group box.
            Me.tbpnlProfileSettings.RowStyles(0).Height = 0
            Me.tbpnlProfileSettings.RowStyles(1).Height = Me.tbpnlProfileSettings.RowStyles(1).Height + 60 * gbl_ScaleYFactor
            Me.gbxAudioSettings.Height += 20 * gbl_ScaleYFactor
        End If
        Me.gbxAudioSettings.Enabled = hasAudio
        Me.gbxAudioSettings.Visible = hasAudio

    End Sub

    ''' <summary>
    ''' Swaps the lock-aspect checkbox for the aspect-ratio label and combo, then makes room by
    ''' growing row 0 by 20 scaled units and moving the dimensions group down 12.
    ''' </summary>
    Public Sub AddAspectRatioCombobox()
        Me.cbxLockAspectRatio.Visible = False
        Me.lblProfileAspectRatio.Visible = True
        Me.cboProfileAspectRatio.Visible = True
        Me.tbpnlProfileSettings.RowStyles(0).Height += 20 * Me.gbl_ScaleYFactor
        Me.gbxDimensions.Location = New Point(Me.gbxDimensions.Location.X, Me.gbxDimensions.Location.Y + 12 * Me.gbl_ScaleYFactor)
        ' Form height is set outright rather than adjusted; at a factor of 1.25 it becomes 747.5,
        ' which VB rounds to 748 when storing it in the Integer Height.
        Me.Height = 598 * Me.gbl_ScaleYFactor

    End Sub

    ''' <summary>
    ''' Reverses the visibility swap and the row and position shifts of AddAspectRatioCombobox, but
    ''' leaves the form height as it is.
    ''' </summary>
    Public Sub RemoveAspectRatioCombobox()
        Me.cbxLockAspectRatio.Visible = True
        Me.lblProfileAspectRatio.Visible = False
        Me.cboProfileAspectRatio.Visible = False
        Me.tbpnlProfileSettings.RowStyles(0).Height -= 20 * Me.gbl_ScaleYFactor
        Me.gbxDimensions.Location = New Point(Me.gbxDimensions.Location.X, Me.gbxDimensions.Location.Y - 12 * Me.gbl_ScaleYFactor)

    End Sub

    ''' <summary>
    ''' containerId is used directly as a zero-based index into ContainerFormats; an out-of-range
    ''' index throws, the exception is swallowed, and the combo is left empty.
    ''' </summary>
    Public Sub FillVideoProfileSettings(ByVal containerId As Integer)

        Try
            cboProfileVideoCompressors.Items.Clear()
            ' A single codec is shown as a label, but the combo is still filled so it can select
            ' the default codec.
            If Me.CurrentFormatSettings.ContainerFormats(containerId).VideoCodecs.Length = 1 Then
                cboProfileVideoCompressors.Visible = False
                lblProfileVideoCompressorsValue.Visible = True
                lblProfileVideoCompressorsValue.Text = Me.CurrentFormatSettings.ContainerFormats(containerId).VideoCodecs(0).CodecFriendlyName
            Else
                cboProfileVideoCompressors.Visible = True
                lblProfileVideoCompressorsValue.Visible = False
            End If
            For i As Integer = 0 To Me.CurrentFormatSettings.ContainerFormats(containerId).VideoCodecs.Length - 1
                cboProfileVideoCompressors.Items.Add(Me.CurrentFormatSettings.ContainerFormats(containerId).VideoCodecs(i).CodecFriendlyName)
            Next
            ' The default codec is selected by matching its friendly name against the items just
            ' added.
            cboProfileVideoCompressors.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerId).DefaultVideoCodec.CodecFriendlyName

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Follows the same steps as FillVideoProfileSettings but for audio codecs, and any failure
    ''' likewise leaves the audio combo cleared.
    ''' </summary>
    Public Sub FillAudioProfileSettings(ByVal containerId As Integer)

        Try

            cboProfileAudioCompressors.Items.Clear()
            If Me.CurrentFormatSettings.ContainerFormats(containerId).AudioCodecs.Length = 1 Then
                cboProfileAudioCompressors.Visible = False
                lblProfileAudioCompressorsValue.Visible = True
                lblProfileAudioCompressorsValue.Text = Me.CurrentFormatSettings.ContainerFormats(containerId).AudioCodecs(0).CodecFriendlyName
            Else
                cboProfileAudioCompressors.Visible = True
                lblProfileAudioCompressorsValue.Visible = False
            End If

            For i As Integer = 0 To Me.CurrentFormatSettings.ContainerFormats(containerId).AudioCodecs.Length - 1
                cboProfileAudioCompressors.Items.Add(Me.CurrentFormatSettings.ContainerFormats(containerId).AudioCodecs(i).CodecFriendlyName)
            Next
            ' The default audio codec is selected by its friendly name, so it only matches if that
            ' name is among the codecs listed for this container.
            cboProfileAudioCompressors.SelectedItem = Me.CurrentFormatSettings.ContainerFormats(containerId).DefaultAudioCodec.CodecFriendlyName

        Catch ex As Exception
        End Try


    End Sub

#End Region


End Class
