' Holds the settings that are saved between runs, as serializable value types nested in one class.
' GeneralSettings holds paths, screenshot options, the after-encoding action and several on/off
' switches. ProfileSettings holds the chosen device type, the profile and container indices, the
' dropdown selections and the output Dimensions. Every property except BrowsedDrivePathList only
' reads or writes its field, with no validation, so callers must enforce any range or consistency
' rule. The enums and the Dimensions structure are shared by both structures.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports FFConversionSettings

Namespace PersistenceSettings
''' <summary>
''' The class declares no fields of its own and only contains the nested types, so serializing an
''' instance of it writes no data.
''' </summary>
<Serializable()> _
Public Class PersistenceSettings

#Region "GeneralSettings"
    ''' <summary>
    ''' GeneralSettings is a structure, so assigning it or returning it from a property copies its
    ''' value fields. The List fields are references, so copies share the same list objects.
    ''' </summary>
    <Serializable()> _
Public Structure GeneralSettings
        'dvd path
        Private _dvdBrowsedPaths As List(Of String)
        Private _destinationPath As String 'destination path

        Private _screenShotDestination As String 'directory where the screenshot need to be saved
        Private _screenShotFormatType As ScreenShotFormat 'conversion format for screenshot (PNG,JPEG,BMP)
        Private _action As ActionsAfterRipping 'after encoding action to be taken on computer
        Private _isEjectDVDAfterRipping As Boolean 'after encoding need to close DVD drive
        Private _isDeletePartialRippedFiles As Boolean 'Delete interimdata created by dvd ripper & mencoder
        Private _isDisableScreenSaver As Boolean 'disable screensaver (not sleep or hibernate) during encode
        Private _showWarningDialog As Boolean 'show warning dialog when end-user tries to stop encoding process
        Private _enableOptmizedPlayback As Boolean
        Private _disablePowerSchemes As Boolean

        ''' <summary>
        ''' Stays Nothing until BrowsedDrivePathList is first read.
        ''' </summary>
        Private _browsedDrivePathList As List(Of String)
        Private _profileType As ProfiledFormatType.EnumProfileFormatType

        ''' <summary>
        ''' Lazily creates an empty list on first read, so callers can Add without a null check. The
        ''' new list is stored only in the structure instance the getter runs on; reading it through
        ''' a temporary copy leaves the stored value's field Nothing. There is no setter, so the
        ''' list is changed through the returned reference.
        ''' </summary>
        Public ReadOnly Property BrowsedDrivePathList() As List(Of String)
            Get
                If IsNothing(_browsedDrivePathList) Then
                    _browsedDrivePathList = New List(Of String)
                End If
                Return _browsedDrivePathList
            End Get
        End Property

        Public Property EnableOptimizedPlayback() As Boolean
            Get
                Return _enableOptmizedPlayback
            End Get
            Set(ByVal value As Boolean)
                _enableOptmizedPlayback = value
            End Set
        End Property


        Public Property ShowWarningDialog() As Boolean
            Get
                Return _showWarningDialog
            End Get
            Set(ByVal value As Boolean)
                _showWarningDialog = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same enum type as ProfileSettings.SelectedDeviceType, and defaults to that
        ''' enum's zero value.
        ''' </summary>
        Public Property ProfileType() As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType
            Get
                Return _profileType
            End Get
            Set(ByVal value As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType)
                _profileType = value
            End Set
        End Property

        Public Property ScreenShotDestination() As String
            Get
                Return _screenShotDestination
            End Get
            Set(ByVal value As String)
                _screenShotDestination = value
            End Set
        End Property


        ''' <summary>
        ''' Unlike BrowsedDrivePathList, this getter never creates a list, so it returns Nothing
        ''' until something is assigned. The setter keeps the caller's list reference, so later
        ''' changes to that list show up here.
        ''' </summary>
        Public Property DvdBrowsedPath() As List(Of String)
            Get
                Return _dvdBrowsedPaths
            End Get
            Set(ByVal value As List(Of String))
                _dvdBrowsedPaths = value
            End Set
        End Property

        Public Property DestinationPath() As String
            Get
                Return _destinationPath
            End Get
            Set(ByVal value As String)
                _destinationPath = value
            End Set
        End Property


        ''' <summary>
        ''' A new GeneralSettings defaults to PNG, because PNG is the zero member of
        ''' ScreenShotFormat.
        ''' </summary>
        Public Property ScreenShotFormatType() As ScreenShotFormat
            Get
                Return _screenShotFormatType
            End Get
            Set(ByVal value As ScreenShotFormat)
                _screenShotFormatType = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to NO_ACTION, the zero member of ActionsAfterRipping.
        ''' </summary>
        Public Property Action() As ActionsAfterRipping
            Get
                Return _action
            End Get
            Set(ByVal value As ActionsAfterRipping)
                _action = value
            End Set
        End Property


        Public Property IsEjectDVDAfterRipping() As Boolean
            Get
                Return _isEjectDVDAfterRipping
            End Get
            Set(ByVal value As Boolean)
                _isEjectDVDAfterRipping = value
            End Set
        End Property

        Public Property IsDeletePartialRippedFiles() As Boolean
            Get
                Return _isDeletePartialRippedFiles
            End Get
            Set(ByVal value As Boolean)
                _isDeletePartialRippedFiles = value
            End Set
        End Property

        Public Property IsDisableScreenSaver() As Boolean
            Get
                Return _isDisableScreenSaver
            End Get
            Set(ByVal value As Boolean)
                _isDisableScreenSaver = value
            End Set
        End Property

        Public Property DisablePowerSchemes() As Boolean
            Get
                Return _disablePowerSchemes
            End Get
            Set(ByVal value As Boolean)
                _disablePowerSchemes = value
            End Set
        End Property

    End Structure
#End Region

#Region "ProfileSettings"
    ''' <summary>
    ''' Both indices default to 0 and are never range-checked here, so a stored index can point past
    ''' the end of a list that has changed since it was saved.
    ''' </summary>
    <Serializable()> _
    Public Structure ProfileSettings
        ' /*Appearing in Model Accession*/
        Private _selectedDevice As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType 'helper while loading profile
        Private _profileId As Integer 'index position value for selected format in device
        Private _containerId As Integer 'index position value for selected format in device

        ' /*Appearing in Property Page */
        Private _currentSettings As CurrentSetting 'holds information of user selected dropdown value 
        Private _dimension As Dimensions

        Private _customProfileFullName As String

        Public Property CustomProfileFullName() As String
            Get
                Return _customProfileFullName
            End Get
            Set(ByVal value As String)
                _customProfileFullName = value
            End Set
        End Property


        ''' <summary>
        ''' Dimensions is a structure, so this getter returns a copy. Setting width on the returned
        ''' value does not change the stored settings; change a local copy and assign it back
        ''' through this setter.
        ''' </summary>
        Public Property Dimensions() As Dimensions
            Get
                Return _dimension
            End Get
            Set(ByVal value As Dimensions)
                _dimension = value
            End Set
        End Property

        Public Property ContainerID() As Integer
            Get
                Return _containerId
            End Get
            Set(ByVal value As Integer)
                _containerId = value
            End Set
        End Property

        Public Property SelectedDeviceType() As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType
            Get
                Return _selectedDevice
            End Get
            Set(ByVal value As FFConversionSettings.ProfiledFormatType.EnumProfileFormatType)
                _selectedDevice = value
            End Set
        End Property

        Public Property ProfileID() As Integer
            Get
                Return _profileId
            End Get
            Set(ByVal value As Integer)
                _profileId = value
            End Set
        End Property

        ''' <summary>
        ''' CurrentSetting is stored and returned as given, with no checks.
        ''' </summary>
        Public Property CurrentSettings() As CurrentSetting
            Get
                Return _currentSettings
            End Get
            Set(ByVal value As CurrentSetting)
                _currentSettings = value
            End Set
        End Property
    End Structure

#End Region

    ''' <summary>
    ''' The members take implicit values 0 to 4 in declared order. Serialization stores the numeric
    ''' value, so inserting or reordering members changes what previously saved data means.
    ''' </summary>
    Public Enum ActionsAfterRipping
        NO_ACTION
        HIBERNATE
        SHUTDOWN
        SLEEP_BY
        EXIT_APP
    End Enum

    ''' <summary>
    ''' All fields are public with no checks. A default instance has width and height 0 and every
    ''' flag False.
    ''' </summary>
    <Serializable()> _
    Public Structure Dimensions
        Public isKeepSource As Boolean 'Checkbox is checked to keep source format
        ''' <summary>
        ''' Held as text rather than a number, so comparisons against it are string comparisons.
        ''' </summary>
        Public videoDimension_Index As String 'Specifies to 360p or 720p encoding

        'custom video dimenstion 
        Public isCustomSelected As Boolean
        Public width As Integer
        Public height As Integer
        Public isAspectLocked As Boolean
    End Structure

    ''' <summary>
    ''' PNG is 0, JPEG is 1 and BMP is 2 by declaration order. Saved values depend on this order.
    ''' </summary>
    Public Enum ScreenShotFormat
        PNG
        JPEG
        BMP
    End Enum
End Class
End Namespace
