Imports System.ComponentModel
Imports Microsoft.Win32

''' <summary>
''' Licence provider that accepts a key only when it equals LICENSE_VALUE. The key comes from the
''' design-time cache or from the default value of a key under HKEY_CLASSES_ROOT.
''' </summary>
Public Class CustomLicenseProvider
    Inherits LicenseProvider

    Private Const REG_LICSUBKEY As String = "Licenses\02C671AA-2303-48c0-897B-5CEA7BDA29B9"

    Private Const LICENSE_VALUE As String = "soojwqojjqpqnqpqommjqjkjsktkjqqtechw"


#Region " Checks if the key is valid "
    Protected Overridable Function IsKeyValid(ByVal key As String, _
            ByVal type As Type) As Boolean
        If Not key Is Nothing Then

            ' Exact, case-sensitive comparison. The type argument plays no part in it.
            Return (key = LICENSE_VALUE)
        End If
        Return False
    End Function
#End Region

#Region " Gets the license "
    ''' <summary>
    ''' Returns Nothing when no valid key is found. allowExceptions is not consulted here, so any
    ''' error for a missing licence is raised by the caller of the provider.
    ''' </summary>
    Public Overrides Function GetLicense(ByVal context As LicenseContext, _
           ByVal type As Type, ByVal instance As Object, _
           ByVal allowExceptions As Boolean) As License
        Dim lic As CustomLicense = Nothing

        If Not context Is Nothing Then

            ' We retrieve the license key from the registry in designtime. In runtime it
            ' is only valid if the SetSavedLicenseKey(type, keyValue) method of the 
            ' LicenseManager is called before a valid instance is created for us. You
            ' can also store the licensekey in a special file.

            ' If the LicenseUsageMode is designtime, we access the designtime cache
            ' using the method GetSavedLicenseKey(). Remember that a call to this
            ' method in runtime mode would throw an Notsupported exception.
            If context.UsageMode = _
                   LicenseUsageMode.Designtime Then

                Dim key As String = context.GetSavedLicenseKey( _
                      type, Nothing)

                ' If the key is valid, we create the license
                If Not key Is Nothing AndAlso _
                               IsKeyValid(key, type) Then
                    lic = New CustomLicense(Me, key)
                End If
            End If

            ' At run time this branch always runs, because the cached key is read only at design
            ' time. At design time it runs only when the cached key is missing or invalid.
            If lic Is Nothing Then
                ' We don't have a cached license, so get the key from the registry and 
                ' try to create the license.

                Dim key As String = GetRegistryLicenseKey()
                If IsKeyValid(key, type) Then
                    lic = New CustomLicense(Me, key)
                End If

                If Not lic Is Nothing Then
                    ' We cache the key because our GetMethod may be called only once for
                    ' obfuscated code. Caching a key in runtime mode is not a problem
                    ' because it will never be saved to disk by the framework.
                    context.SetSavedLicenseKey(type, lic.LicenseKey)
                End If
            End If
        End If

        Return lic
    End Function
#End Region

#Region " Gets the licensekey from a registry key "
    Private Function GetRegistryLicenseKey() As String
        ' Get the license key from the registry.
        Dim registryKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(REG_LICSUBKEY)

        ' If the Registry key does not exist, the license key does not exist and
        ' the object has not been properly licensed; return Nothing.
        If registryKey Is Nothing Then
            Return Nothing
        End If

        ' Gets the value of the license key. The value is stored in the default
        ' property of the registry key and is not associated with a named value.
        Dim returnValue As String = registryKey.GetValue(Nothing).ToString
        registryKey.Close()
        Return returnValue
    End Function
#End Region


    ' The CustomLicense class provides a custom license for a component.
    Private Class CustomLicense
        Inherits License
        ' A reference to the owner provider.
        Private owner As CustomLicenseProvider
        ''' <summary>
        ''' The key as accepted. LicenseKey returns it unchanged, which is the value passed to
        ''' SetSavedLicenseKey.
        ''' </summary>
        Private key As String

        ' Initializes a new instance of the CustomLicense class.
        Public Sub New(ByVal owner As CustomLicenseProvider, ByVal key As String)
            Me.owner = owner
            Me.key = key
        End Sub 'New

        ' Gets the license key of the CustomLicense.
        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return key
            End Get
        End Property

        ' Releases all resources used by the CustomLicense.
        Public Overrides Sub Dispose()
            ' Here is a good place to provide an explicit release of all resources
            ' used by this license.
            ' In this example there are no system resources to release.
        End Sub 'Dispose
    End Class 'CustomLicense
End Class
