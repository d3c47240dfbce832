''' <summary>
''' Markers that the profile dialog looks for in profile names.
''' </summary>
Friend Module Consts
    Public Const STR_Modified As String = " (modified)"
    Public Const APPLE_IPOD4WIDE As String = "iPod4 Wide"
    Public Const APPLE_IPOD_4WIDE_WARNING As String = "iPod 4 Wide (!)"
    Public Const APPLE_IPOD_WIDE As String = "iPod Wide"
    Public Const APPLE_IPOD_WIDE_WARNING As String = "iPod Wide (!)"
End Module

''' <summary>
''' Dimension texts: a size reads "W x H", and the custom entry ends the size list.
''' </summary>
Friend Module ResourceStrings
    Public Const customDimensionsFF As String = "CUSTOM"
    Public Const profileDimensionsSeperator As String = " x "
    Public Const aspectRatio As String = "{0:0.00}"
End Module

''' <summary>
''' The main window's captions that the profile dialog shows.
''' </summary>
Friend Class frmMainWindow
    Public Const SC_Audio_Mono As String = "Mono"
End Class

Namespace ButtonCaptions
    ''' <summary>
    ''' Button and message captions. The aspect-ratio captions are the items of the aspect combo.
    ''' </summary>
    Friend Module CaptionTexts
        Public ReadOnly Property frmProfileSettings__18 As String = "4:3 (4:3)"
        Public ReadOnly Property frmProfileSettings__19 As String = "Keep source dimensions"
        Public ReadOnly Property frmProfileSettings__20 As String = "Keep original dimensions"
        Public ReadOnly Property frmProfileSettings__21 As String = "4:3 (4:3)"
        Public ReadOnly Property CustomProfileSave As String = "Save"
        Public ReadOnly Property CustomProfileSaveAs As String = "Save As..."
        Public ReadOnly Property SC_Audio_Stereo As String = "Stereo"
        Public ReadOnly Property SC_WarningNotAllowed1 As String = "Custom dimensions are not allowed with {0}."
        Public ReadOnly Property SC_WarningNotAllowedTitle As String = "Not allowed"
        Public ReadOnly Property SC_AllowNumberInput As String = "Numbers only"
        Public ReadOnly Property SC_AllowNumberOutput As String = "Type digits only, at most 4."
    End Module
End Namespace

''' <summary>
''' Looks up the dialog's strings in the ReturnResource string table.
''' </summary>
Friend Module ReturnResource
    Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("ProfileSettings.ReturnResource", GetType(ReturnResource).Assembly)

    Public Function GetString(ByVal key As String) As String
        Return resourceMan.GetString(key)
    End Function
End Module
