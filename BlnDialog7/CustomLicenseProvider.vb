Imports Microsoft.Win32
Imports System.ComponentModel

''' <summary>
''' Grants a licence when a key saved in the context or the registry's default value matches the
''' expected key.
''' </summary>
Friend Class CustomLicenseProvider
    Inherits LicenseProvider

    Const REG_LICSUBKEY As String = "Licenses\4A843779-0AAA-4F92-AD07-2FFD0289FAD8"
    Const LICENSE_VALUE As String = "soojwqojjqpqnqpqommjqjkjsktkjqqtechd"

    ''' <summary>
    ''' Overridable so a derived provider can change the check; a null key is never valid.
    ''' </summary>
    Protected Overridable Function IsKeyValid(ByVal key As String, ByVal type As Type) As Boolean
        Return ((Not key Is Nothing) AndAlso key = LICENSE_VALUE)
    End Function


    Public Overrides Function GetLicense(ByVal context As LicenseContext, _
        ByVal type As Type, ByVal instance As Object, _
        ByVal allowExceptions As Boolean) As License

        Dim cLic As CustomLicense = Nothing

        If (Not context Is Nothing) Then
            ' At runtime the key saved into the context is tried first, and the registry is read
            ' only when that key is missing or invalid.
            If (context.UsageMode = LicenseUsageMode.Runtime) Then
                ' Runtime usage mode:- check if a key previously 
                ' stored in this context key in the designtime 
                ' usage mode. 
                Dim key As String = context.GetSavedLicenseKey(type, Nothing)

                ' If a key is stored in the context, then retrieve a 
                ' license through internal verification 
                If ((Not key Is Nothing) And (IsKeyValid(key, type))) Then
                    cLic = New CustomLicense(Me, key)
                End If
            End If

            If (cLic Is Nothing) Then
                ' Designtime usage mode or runtime usage mode when 
                ' a runtime key has not been stored in the context.
                ' Check the registry for a valid key.
                Dim key As String = GetRegistryLicenseKey()
                If (IsKeyValid(key, type)) Then
                    cLic = New CustomLicense(Me, key)
                End If

                ' Once a license is available for a type, store it
                ' in the context using SetSavedLicense.
                If (Not cLic Is Nothing) Then
                    ' Saving the key lets a later runtime check find it through
                    ' GetSavedLicenseKey.
                    context.SetSavedLicenseKey(type, cLic.LicenseKey)
                End If
            End If
        End If
        ' Returns Nothing when neither the saved key nor the registry key is valid.
        Return cLic
    End Function


    Private Class CustomLicense
        Inherits License

        ' Store the provider that creates this license
        ' and private key information.
        Private owner As CustomLicenseProvider
        Private key As String

        Public Sub New(ByVal owner As CustomLicenseProvider, ByVal key As String)
            Me.owner = owner
            Me.key = key
        End Sub

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return Me.key
            End Get
        End Property

        ''' <summary>
        ''' The licence holds no resources, so there is nothing to release.
        ''' </summary>
        Public Overrides Sub Dispose()
        End Sub
    End Class


    ''' <summary>
    ''' Reads the default, unnamed value of the licence subkey under HKEY_CLASSES_ROOT, and returns
    ''' Nothing when the subkey is absent.
    ''' </summary>
    Private Function GetRegistryLicenseKey() As String
        ' Retrieve the key information if it exists under the 
        ' license registry key.

        Dim Key As RegistryKey = Registry.ClassesRoot.OpenSubKey(REG_LICSUBKEY)

        If (Key Is Nothing) Then Return Nothing

        Dim licenseKey As String = Key.GetValue(Nothing, Nothing).ToString
        Key.Close()

        Return licenseKey
    End Function
End Class
