' Stand-in for Westwind.Utilities.Configuration: keeps a config object's public properties as XML in a file.
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Xml.Serialization

Namespace Westwind.Utilities.Configuration

    Public Interface IConfigurationProvider
        Sub Read(config As AppConfiguration)
        Sub Write(config As AppConfiguration)
        Sub DecryptFields(config As Object)
    End Interface

    Public MustInherit Class AppConfiguration
        <XmlIgnore> Public Property Provider As IConfigurationProvider

        ''' <summary>Gets the provider for the section named after the class and loads the file into this object.</summary>
        Public Sub Initialize()
            Provider = OnCreateDefaultProvider(Me.GetType().Name, Nothing)
            Provider.Read(Me)
        End Sub

        Public Sub Write()
            Provider.Write(Me)
        End Sub

        Protected MustOverride Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider
    End Class

    ''' <summary>XML file of T's public properties; PropertiesToEncrypt (comma-separated names) are stored AES-encrypted with EncryptionKey.</summary>
    Public Class ConfigurationFileConfigurationProvider(Of T As {AppConfiguration, New})
        Implements IConfigurationProvider

        Private Const Marker As String = "enc:"
        Public Property ConfigurationSection As String
        Public Property ConfigurationFile As String
        Public Property EncryptionKey As String
        Public Property PropertiesToEncrypt As String

        ''' <summary>A missing file is created from the object's current (default) values; an unreadable one throws.</summary>
        Public Sub Read(config As AppConfiguration) Implements IConfigurationProvider.Read
            If Not IO.File.Exists(ConfigurationFile) Then
                Write(config)
                Return
            End If
            Dim loaded As T
            Using s = IO.File.OpenRead(ConfigurationFile)
                loaded = DirectCast(New XmlSerializer(GetType(T)).Deserialize(s), T)
            End Using
            For Each p In Props()
                p.SetValue(config, p.GetValue(loaded))
            Next
            DecryptFields(config)
        End Sub

        Public Sub Write(config As AppConfiguration) Implements IConfigurationProvider.Write
            Dim copy As New T
            For Each p In Props()
                Dim v = p.GetValue(config)
                If Listed(p) AndAlso TypeOf v Is String AndAlso Not CStr(v).StartsWith(Marker) Then v = Marker & Crypt(CStr(v), True)
                p.SetValue(copy, v)
            Next
            Using w As New IO.StreamWriter(ConfigurationFile, False)
                Call New XmlSerializer(GetType(T)).Serialize(w, copy)
            End Using
        End Sub

        ''' <summary>Turns the listed properties that still hold stored (encrypted) text back into plain text.</summary>
        Public Sub DecryptFields(config As Object) Implements IConfigurationProvider.DecryptFields
            For Each p In Props()
                Dim v = TryCast(p.GetValue(config), String)
                If Listed(p) AndAlso v IsNot Nothing AndAlso v.StartsWith(Marker) Then p.SetValue(config, Crypt(v.Substring(Marker.Length), False))
            Next
        End Sub

        Private Function Props() As IEnumerable(Of PropertyInfo)
            Return GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(
                Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso
                    Not p.IsDefined(GetType(XmlIgnoreAttribute), True))
        End Function

        Private Function Listed(p As PropertyInfo) As Boolean
            Return (If(PropertiesToEncrypt, "")).Split(","c).Any(Function(n) n.Trim() = p.Name)
        End Function

        ''' <summary>AES with a key hashed from EncryptionKey; the random IV leads the Base64 text.</summary>
        Private Function Crypt(value As String, encrypt As Boolean) As String
            Using aes = System.Security.Cryptography.Aes.Create()
                aes.Key = SHA256.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(If(EncryptionKey, "")))
                If encrypt Then
                    Dim plain = Text.Encoding.UTF8.GetBytes(value)
                    Dim enc = aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length)
                    Return Convert.ToBase64String(aes.IV.Concat(enc).ToArray())
                End If
                Dim all = Convert.FromBase64String(value)
                aes.IV = all.Take(16).ToArray()
                Return Text.Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(all, 16, all.Length - 16))
            End Using
        End Function
    End Class

End Namespace
