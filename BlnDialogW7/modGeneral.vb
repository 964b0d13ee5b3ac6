Friend Module modGeneral

#Region " Api Declarations "

    Friend Const SND_FILENAME As Integer = &H20000
    ''' <summary>
    ''' Flags are combined with Or; SND_ASYNC makes PlaySound return at once while the sound plays.
    ''' </summary>
    Friend Const SND_ASYNC As Integer = &H1

    ''' <summary>
    ''' Names of Windows system sound events; PlaySound resolves them as aliases, not as file paths,
    ''' when SND_FILENAME is not set.
    ''' </summary>
    Friend Const SND_SEXCLAMATION As String = "SystemExclamation"
    Friend Const SND_SDEFAULT As String = ".Default"
    Friend Const SND_SQUESTION As String = "SystemQuestion"
    Friend Const SND_SASTERISK As String = "SystemAsterisk"
    Friend Const SND_SHAND As String = "SystemHand"
    Friend Const SND_SNOTIFICATION As String = "SystemNotification"

    'Para el PlaySound de la API de windows

    'Para modificar el zorder
    Friend Const SW_SHOWNOACTIVATE As Integer = 4    'No cambia focus
    ''' <summary>
    ''' As hWndInsertAfter, -1 places the window above all non-topmost windows.
    ''' </summary>
    Friend Const HWND_TOPMOST As Integer = -1
    ''' <summary>
    ''' Combined with Or, these flags make SetWindowPos change only the z-order, keeping size,
    ''' position and focus.
    ''' </summary>
    Friend Const SWP_NOSIZE As Integer = &H1
    Friend Const SWP_NOMOVE As Integer = &H2
    Friend Const SWP_NOACTIVATE As Integer = &H10


#End Region

#Region " Const & Vars "
    'File de Resource donde tenemos los Bitmaps y sonidos
    Friend Const RESFILE_IMAGES As String = "BlnDialogW7.Resources"

    'Identificador de los botones y componentes a utilizar si es que hay un resourcefile
    Friend Const RESB_BUTTON As String = "Button"
    Friend Const RESB_OPTBUTTON As String = "OptButton"
    Friend Const RESB_CLOSEBUTTON As String = "CloseButton"
    Friend Const RESB_SUGGEST As String = "Suggest"
    Friend Const RESB_TRANSPPALETTE As String = "TranspPalette"
    Friend Const RESS_BTMCAPTIONS As String = "ButtonCaptions"

    'Identificador de form modal de trial
    Friend Const RESS_EXFRM50A As String = "ExForm50a"
    Friend Const RESS_EXFRM50B As String = "ExForm50b"
    Friend Const RESS_EXLIC70 As String = "ExLic70"
    Friend Const RESS_EXLIC71 As String = "ExLic71"

    'Manejo de resource y expresiones regulares
    Friend gResMan As Resources.ResourceManager

    ''' <summary>
    ''' Tags ending in CHR_IGUAL take a value after the sign.
    ''' </summary>
    Friend Const TAG_TXT As String = "\Txt\"
    Friend Const TAG_PIT As String = "\Pit="
    Friend Const TAG_SPD As String = "\Spd="
    Friend Const TAG_MAP As String = "\Map="

    Friend Const CHR_BARRA As String = "\"
    ''' <summary>
    ''' The doubled quote inside the literal yields a single double-quote character.
    ''' </summary>
    Friend Const CHR_COMI As String = """"
    Friend Const CHR_IGUAL As String = "="

    'Para el timer del refresco
    Friend Const MAX_TMR_VAL As Integer = 65000

    'Indica si estoy dentro de un objeto Layerwindow o un control normal de usuario
    Friend gbLayeredWin As Boolean

#End Region

#Region " Skins "

    ''' <summary>
    ''' Throws unless the skin is a version 2 resource file whose records are plain values or
    ''' bitmaps. A ResourceReader creates whatever object a record names, so a skin is read only after
    ''' this check; a version 1 file names no type for its records that a reader can check.
    ''' </summary>
    Friend Sub CheckSkin(ByVal skin() As Byte)
        Dim header As New IO.BinaryReader(New IO.MemoryStream(skin))
        ' The magic number and the header version, then the reader and set names that the count skips.
        header.ReadInt64()
        header.BaseStream.Seek(header.ReadInt32(), IO.SeekOrigin.Current)
        If header.ReadInt32() <> 2 Then Throw New Runtime.Serialization.SerializationException("The skin is not a version 2 resource file.")

        Dim reader As New Resources.ResourceReader(New IO.MemoryStream(skin))
        Try
            Dim records As IDictionaryEnumerator = reader.GetEnumerator()
            Dim sType As String = Nothing, bData() As Byte = Nothing
            ' Only the keys are read here: a record's value would be created by the reader.
            Do While records.MoveNext()
                reader.GetResourceData(CStr(records.Key), sType, bData)
                If Not sType.StartsWith("ResourceTypeCode.") Then
                    Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
                    formatter.Binder = New SkinBinder
                    Using TryCast(formatter.Deserialize(New IO.MemoryStream(bData)), IDisposable)
                    End Using
                End If
            Loop
        Finally
            reader.Close()
        End Try
    End Sub

    ''' <summary>Lets a serialized skin record hold a bitmap and no other object.</summary>
    Private Class SkinBinder
        Inherits Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = "System.Drawing.Bitmap" AndAlso New Reflection.AssemblyName(assemblyName).Name = "System.Drawing" Then Return GetType(Bitmap)
            Throw New Runtime.Serialization.SerializationException("A skin record may not hold a " & typeName & ".")
        End Function
    End Class

#End Region

End Module
