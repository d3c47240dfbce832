Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports FFConversionSettings.ProfiledFormatType
Imports LastProfile = PersistenceSettings.PersistenceSettings.ProfileSettings

''' <summary>
''' The start: opens the profile settings dialog for a profile file, the one named on the command
''' line or else the sample profile beside the program.
''' </summary>
Friend Module Program
    ''' <summary>The suffix of a custom profile file.</summary>
    Friend Const New_x264Profile As String = ".xml"

    ''' <summary>Holds the custom profiles, and the settings that OK recorded.</summary>
    Friend CustomProfileFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ProfileSettings")
    Private Const LastProfileFile As String = "LastProfile.bin"

    <STAThread()>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim dialog As frmProfileSettings = CreateDialog(If(args.Length > 0, args(0), Path.Combine(Application.StartupPath, "SampleProfile.xml")))
        AddHandler dialog.EventShowHelp, Sub(topic) Console.WriteLine("Help topic: " & topic)
        If dialog.ShowDialog() = DialogResult.OK Then SaveLastProfile(dialog.profSettings)
    End Sub

    ''' <summary>
    ''' Builds the dialog for the profile in profileFile, loaded as the type and ID that its ProfileInfo
    ''' holds. A file in the custom profile folder is a custom profile: it loads as My_Profile 1, as
    ''' Save reloads it.
    ''' </summary>
    Friend Function CreateDialog(ByVal profileFile As String) As frmProfileSettings
        Dim conversion As New FFConversionSettings(FFConversionSettings.ConversionEngines.FFmpeg)
        Dim profile As FFConversionSettings.ProfileFormatSettings = Nothing
        Dim isCustom As Boolean = String.Equals(Path.GetDirectoryName(Path.GetFullPath(profileFile)), Path.GetFullPath(CustomProfileFolder))
        Dim info = XElement.Load(profileFile).<ProfileInfo>
        Dim profileType As EnumProfileFormatType = [Enum].Parse(GetType(EnumProfileFormatType), info.<ProfileType>.Value)
        Dim id As Integer = info.<ID>.Value
        If isCustom Then
            profileType = EnumProfileFormatType.My_Profile
            id = 1
        End If
        conversion.LoadSingleProfileSettings(profileType, id, profile, profileFile)
        Dim customProfiles As New List(Of String)
        If Directory.Exists(CustomProfileFolder) Then customProfiles.AddRange(Directory.GetFiles(CustomProfileFolder, "*" & New_x264Profile))
        Dim dialog As New frmProfileSettings(CustomProfileFolder, profile, customProfiles, Nothing, LoadLastProfile())
        If isCustom Then dialog.CustomProfileFullName = profileFile
        Return dialog
    End Function

    ''' <summary>
    ''' Keeps the settings that OK recorded, for the dialog of the next session.
    ''' </summary>
    Friend Sub SaveLastProfile(ByVal settings As LastProfile)
        Directory.CreateDirectory(CustomProfileFolder)
        Using stream As New FileStream(Path.Combine(CustomProfileFolder, LastProfileFile), FileMode.Create)
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(stream, settings)
        End Using
    End Sub

    Private Function LoadLastProfile() As LastProfile
        Dim lastFile As String = Path.Combine(CustomProfileFolder, LastProfileFile)
        If Not File.Exists(lastFile) Then Return Nothing
        Using stream As New FileStream(lastFile, FileMode.Open, FileAccess.Read)
            Return DirectCast(New BinaryFormatter().Deserialize(stream), LastProfile)
        End Using
    End Function
End Module
