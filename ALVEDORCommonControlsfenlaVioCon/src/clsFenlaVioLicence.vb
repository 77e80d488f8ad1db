' Supplies a custom .NET component licence: ALVEDORLicenceProvider.GetLicense decides whether a
' type is licensed and, if so, returns an ALVEDORLicence that holds the provider and the key it
' was built from. At runtime it first accepts a key saved in the licence context. If that check
' fails, and always in design mode, it reads a value from the current user's registry, and on
' success stores the licence's key back into the context.
Imports System.ComponentModel
Imports Microsoft.Win32

Public Class ALVEDORLicence
    Inherits License

    Private _meinLicenseProvider As ALVEDORLicenceProvider
    Private _savedLicenseKey As String

    Public Sub New(ByVal meinLicenseProvider As ALVEDORLicenceProvider, ByVal savedLicenseKey As String)
        Me._meinLicenseProvider = meinLicenseProvider
        Me._savedLicenseKey = savedLicenseKey
    End Sub

    Public Overrides Sub Dispose()
        ' Wird hier nicht benötigt
    End Sub

    ''' <summary>
    ''' Returns the same constant for every instance; the key passed to the constructor is only kept
    ''' in the field.
    ''' </summary>
    Public Overrides ReadOnly Property LicenseKey As String
        Get
            Return "alvedor"
        End Get
    End Property
End Class


Public Class ALVEDORLicenceProvider
    Inherits LicenseProvider

    Public Overrides Function GetLicense( _
    ByVal context As LicenseContext, _
    ByVal type As Type, _
    ByVal instance As Object, _
    ByVal allowExceptions As Boolean) As License
        ' Stays Nothing when context is Nothing or no check passes, so the caller then receives
        ' Nothing.
        Dim licence As ALVEDORLicence = Nothing
        'Kann nicht ausgeführt werden, wenn die Klasse Eigenschaft RuntimeLicenseContext ist.
        If (Not context Is Nothing) Then
            If (context.UsageMode = LicenseUsageMode.Runtime) Then
                Dim savedLicenseKey As String = context.GetSavedLicenseKey(type, Nothing)
                ' Gibt es den Schlüssel: Wenn ja setzt Context
                If (savedLicenseKey <> Nothing AndAlso IsKeyValid(savedLicenseKey, type) = True) Then
                    licence = New ALVEDORLicence(Me, savedLicenseKey)
                End If


            End If
            If (licence Is Nothing) Then
                ' Erstellt Lizenz, wird zur Neuen Lizenz, 
                Dim Licenced As String = String.Empty
                Dim examplekey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion")
                ' GetValue yields Nothing when the Controls value is absent, which leaves Licenced
                ' empty, and IsKeyValid rejects an empty string.
                Dim licencekey As Object = examplekey.GetValue("Controls")
                If Not (licencekey Is Nothing) Then
                    Licenced = licencekey
                End If
                ' Double negation: this is true exactly when IsKeyValid accepts the registry
                ' value.
                If Not (IsKeyValid(Licenced, type) = False) Then
                    licence = New ALVEDORLicence(Me, GetKey(type))
                End If

                If Not (licence Is Nothing) Then
                    ' Saves LicenseKey, which is the class constant rather than the registry text,
                    ' so the next runtime lookup sees that constant.
                    context.SetSavedLicenseKey(type, licence.LicenseKey)
                End If
            End If
        End If
        Return licence
    End Function

    ' Gibt es den Lizenzschlüssel
    Private Function IsKeyValid(ByVal savedLicenseKey As String, ByVal type As Type) As Boolean
        If (savedLicenseKey = Nothing) Then
            Return False
        Else
            ' Prefix match: "Images-123" passes, while "images" fails because StartsWith is
            ' case-sensitive here.
            Return savedLicenseKey.StartsWith(GetKey(type))
        End If
    End Function

    'Gibt den Lizenzschlüssen zurück
    Private Function GetKey(ByVal type As Type) As String
        Return "Images"
    End Function
End Class
