Imports System.Configuration
Imports System.IO

Namespace My

    ''' <summary>
    ''' Keeps one set of user settings per SettingsKey (the device windows use the head serial), in
    ''' one XML file per key, and writes back only the values that were set. Mono's stock provider
    ''' ignores SettingsKey and writes every unset value back empty, which later fails to parse.
    ''' </summary>
    Public Class KeyedSettingsProvider
        Inherits SettingsProvider

        Public Overrides Property ApplicationName As String = "GALILEO"

        Public Overrides Sub Initialize(name As String, config As Specialized.NameValueCollection)
            MyBase.Initialize(If(name, "KeyedSettingsProvider"), config)
        End Sub

        ''' <summary>The folder of the settings files: GALILEO_SETTINGS, or the user's local application data.</summary>
        Public Shared ReadOnly Property Folder As String
            Get
                Dim dir As String = Environment.GetEnvironmentVariable("GALILEO_SETTINGS")
                If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GALILEO")
                Return dir
            End Get
        End Property

        Private Shared Function FileOf(context As SettingsContext) As String
            Dim key As String = TryCast(context("SettingsKey"), String)
            If String.IsNullOrEmpty(key) Then key = "default"
            For Each c As Char In Path.GetInvalidFileNameChars()
                key = key.Replace(c, "_"c)
            Next
            Return Path.Combine(Folder, key & ".xml")
        End Function

        Private Shared Function Load(file As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            If IO.File.Exists(file) Then
                For Each e As XElement In XElement.Load(file).Elements("setting")
                    values(CStr(e.Attribute("name"))) = e.Value
                Next
            End If
            Return values
        End Function

        Public Overrides Function GetPropertyValues(context As SettingsContext, collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
            Dim stored As Dictionary(Of String, String) = Load(FileOf(context))
            Dim result As New SettingsPropertyValueCollection()
            For Each p As SettingsProperty In collection
                Dim value As New SettingsPropertyValue(p)
                Dim text As String = Nothing
                If stored.TryGetValue(p.Name, text) Then value.SerializedValue = text
                value.IsDirty = False
                result.Add(value)
            Next
            Return result
        End Function

        Public Overrides Sub SetPropertyValues(context As SettingsContext, collection As SettingsPropertyValueCollection)
            Dim file As String = FileOf(context)
            Dim stored As Dictionary(Of String, String) = Load(file)
            Dim changed As Boolean = False
            For Each value As SettingsPropertyValue In collection
                If value.IsDirty Then
                    stored(value.Name) = CStr(value.SerializedValue)
                    changed = True
                End If
            Next
            If Not changed Then Return
            Directory.CreateDirectory(Folder)
            Dim root As New XElement("settings")
            For Each pair As KeyValuePair(Of String, String) In stored
                root.Add(New XElement("setting", New XAttribute("name", pair.Key), pair.Value))
            Next
            root.Save(file)
        End Sub
    End Class
End Namespace

Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono's ApplicationSettingsBase keeps SettingsKey to itself; the provider reads it from the
        ' context, so it is handed on before every load and save.
        Default Public Overrides Property Item(propertyName As String) As Object
            Get
                Context("SettingsKey") = SettingsKey
                Return MyBase.Item(propertyName)
            End Get
            Set(value As Object)
                MyBase.Item(propertyName) = value
            End Set
        End Property

        Public Overrides Sub Save()
            Context("SettingsKey") = SettingsKey
            MyBase.Save()
        End Sub
    End Class
End Namespace
