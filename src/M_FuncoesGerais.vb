' Shared helpers for the forms: registry setup and reads, a device code and the serial and
' activation checks built on it, combo boxes filled from SQL CE tables and searched again, date
' checks and conversion, placeholder substitution and character-shift encoding. RegistryKeys opens
' the module-level registry keys that CalcularID, PocketPCID's stored value and
' ValidarActiveNumber later read and write, so it has to run first. The Carregar* routines fill
' combos with C_Combos* items that the matching FindComboItem* routine casts back, so a combo must
' be searched with the routine for the item type it was loaded with. Criterio and CriterioLigacao
' append parameterised conditions to one command, which CodigosPesquisa then runs.
Option Strict Off
Option Explicit On
Imports System.Text
Imports System.Security
Imports System.Runtime.InteropServices

Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Data.SqlTypes

Module M_FuncoesGerais

    ''' <summary>
    ''' Scroll bar heights that pResizeScrollBar picks: the first while the input panel is enabled,
    ''' the second otherwise.
    ''' </summary>
    Private Const SB_HEIGHT_SIP As Integer = 188
    Private Const SB_HEIGHT_NOSIP As Integer = 268

    Public Declare Function LoadCursor Lib "coredll.dll" (ByVal zeroValue As Integer, ByVal cursorID As Integer) As Integer
    Public Declare Function SetCursor Lib "coredll.dll" (ByVal cursorHandle As Integer) As Integer
    Private Declare Function FindWindow Lib "coredll.dll" (ByVal className As Char(), ByVal WindowsName As Char()) As Int32
    Private Declare Function SetForegroundWindow Lib "coredll.dll" (ByVal hwnd As Integer) As Boolean
    Public Declare Function LocalAlloc Lib "CoreDll.dll" (ByVal uFlags As Integer, ByVal uBytes As Integer) As IntPtr
    Public Declare Function LocalFree Lib "CoreDll.dll" (ByVal hMem As IntPtr) As IntPtr

    ''' <summary>
    ''' Fixed 255-character buffer that CalcularID passes to QueryValue; the value read is ended by
    ''' Chr(0), which GetRealString cuts at.
    ''' </summary>
    Private PPC As String = "".PadRight(255, " "c)

    Private hourGlassCursorID As Integer = 32514

    'declara um objecto (módulo de registry)
    Public RegKeySoftware As New OpenNETCF.WinAPI.Registry.RegKey
    ''' <summary>
    ''' These keys stay open at module level after RegistryKeys: Querie is the parent used for
    ''' SetKeyValue on the "MT v2.1" subkey, and QuerieApp is that subkey itself, used for
    ''' QueryValue.
    ''' </summary>
    Public RegKeySoftwareQuerie As New OpenNETCF.WinAPI.Registry.RegKey
    Public RegKeySoftwareQuerieApp As New OpenNETCF.WinAPI.Registry.RegKey
    Public RegKeyCtrPanel As New OpenNETCF.WinAPI.Registry.RegKey
    Public RegKeyCtrPanelOwner As New OpenNETCF.WinAPI.Registry.RegKey
    ''' <summary>
    ''' Opens HKLM\Software\Querie\MT v2.1, creating each missing level, then writes path, run date
    ''' and version, and for each further value tries to read it and writes a default only when the
    ''' read throws. It also sets PocketID from the stored PPC_ID and fills Owner_Info and
    ''' Owner_Empresa from the control panel owner data. Errors are shown in a message box.
    ''' </summary>
    Public Function RegistryKeys() As Boolean

        Dim id As System.Guid
        Dim Result As Integer, ResultSoft As Integer
        Dim sValor As String, aValor() As Byte
        Dim i As Long, iCount As Integer

        ' The wait cursor stays on after a successful run; only the failure paths turn it off
        ' here.
        ShowWaitCursor(True)
        Try

            'abre ou cria as chaves no registo do pocket pc
            '- Querie
            '---- MT v2.1
            ResultSoft = RegKeySoftware.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software")
            ' Open returns 0 on success; any other value is taken to mean the key is missing, and
            ' the key is created under the parent and opened again.
            Result = RegKeySoftwareQuerie.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Querie")

            If Result <> 0 Then
                'Criar Pasta do módulos
                Call RegKeySoftware.Create(RegKeySoftware, "Querie", "", OpenNETCF.WinAPI.Core.KeyDisposition.Created)
                Result = RegKeySoftwareQuerie.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Querie")
            End If

            ' iCount holds the Open result for the application subkey, not a count; the value
            ' block below runs only when it is 0.
            iCount = RegKeySoftwareQuerieApp.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Querie\MT v2.1")
            If iCount <> 0 Then
                'Criar Pasta do Módulos
                Call RegKeySoftware.Create(RegKeySoftwareQuerie, "MT v2.1", "", OpenNETCF.WinAPI.Core.KeyDisposition.Created)
                iCount = RegKeySoftwareQuerieApp.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_LOCAL_MACHINE, "Software\Querie\MT v2.1")
            End If

            ' CaminhoApp, DataExec and VersaoApp are rewritten on every run, while the values
            ' below are written only once, when reading them fails.
            If iCount = 0 Then
                Try
                    RegKeySoftwareQuerie.SetKeyValue("MT v2.1", GetAppPath, "CaminhoApp")
                    RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.ToShortDateString, "DataExec")
                    RegKeySoftwareQuerie.SetKeyValue("MT v2.1", "2.1", "VersaoApp")

                    Try
                        ' A missing value is detected by QueryValue throwing, so each Catch here
                        ' is the "first run" path that stores a default and, for PPC_ID, reads it
                        ' back.
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "PPC_ID", 255)
                    Catch exc As Exception
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", PocketGuid.NewGuid.ToString, "PPC_ID")
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "PPC_ID", 255)
                    End Try
                    ' QueryValue leaves trailing Chr(0) padding in the buffer, so it is trimmed
                    ' before parsing; when parsing fails id keeps its default, Guid.Empty, and
                    ' PocketID becomes that.
                    Guid.TryParse(sValor.TrimEnd(Chr(0)), id)
                    PocketID = id
                    Try
                        ' Only "dd" is probed: if it is missing, the day, month, year and Block
                        ' values are all written together, so the four are assumed to exist as a
                        ' set.
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "dd", 255)
                    Catch exc As Exception
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.Day, "dd")
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.Month, "MM")
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.Year, "yyyy")
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", False, "Block")
                    End Try
                    Try
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "ProdID", 255)
                    Catch exc As Exception
                        ' ProdID and ActiveID are stored through EncDec with -1, the same shift
                        ' ValidarSerialNumber and ValidarActiveNumber use when they write their
                        ' file.
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", EncDec(gProdID, -1), "ProdID")
                    End Try
                    Try
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "ActiveID", 255)
                    Catch exc As Exception
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", EncDec(gActiveID, -1), "ActiveID")
                    End Try
                    Try
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "PicPath", 255)
                    Catch exc As Exception
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", GetAppPath() & "ImgFundo.jpg", "PicPath")
                    End Try
                    Try
                        RegKeySoftwareQuerieApp.QueryValue(sValor, "PocketPC", 255)
                    Catch exc As Exception
                        ' PocketPC keeps the code that PocketPCID derives from the device;
                        ' CalcularID reads it back and ValidarActiveNumber checks activation
                        ' numbers against it.
                        RegKeySoftwareQuerie.SetKeyValue("MT v2.1", PocketPCID(), "PocketPC")
                    End Try
                Catch exc As Exception
                    MsgBox(CStr(Err.Number) & " - " & exc.Message, MsgBoxStyle.Critical)
                    ShowWaitCursor(False)
                    RegistryKeys = False
                End Try
            End If

            ' The owner key is read from HKEY_CURRENT_USER; if it cannot be opened the owner
            ' fields are left untouched.
            Result = RegKeyCtrPanelOwner.Open(OpenNETCF.WinAPI.Registry.RegKey._HKEY_CURRENT_USER, "ControlPanel\Owner")
            If Result = 0 Then
                Try
                    ' aValor is read as raw bytes and decoded two bytes per character below, so
                    ' the data is taken as UTF-16 in fixed-size slots.
                    RegKeyCtrPanelOwner.QueryValue(aValor, "Owner", 255)
                    Owner_Info = ""
                    i = 0
                    ' Offsets 0 to 68 step 2 give 35 characters for Owner_Info; offsets 72 to 140
                    ' give 35 more for Owner_Empresa. A shorter byte array throws inside
                    ' BitConverter and ends in the message box.
                    Do While i <= 69
                        Owner_Info &= BitConverter.ToChar(aValor, i)
                        i += 2
                    Loop
                    Owner_Empresa = ""
                    i = 72
                    Do While i <= 141
                        Owner_Empresa &= BitConverter.ToChar(aValor, i)
                        i += 2
                    Loop
                Catch exc As Exception
                    MsgBox(CStr(Err.Number) & " - " & exc.Message, MsgBoxStyle.Critical)
                End Try
            End If

            RegistryKeys = True
        Catch exc As Exception
            MsgBox(CStr(Err.Number) & " - " & exc.Message, MsgBoxStyle.Critical)
            ShowWaitCursor(False)
            RegistryKeys = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored PocketPC code with its Chr(0) padding removed. If reading fails, a
    ''' freshly derived code is written for the next call and the function returns Nothing.
    ''' </summary>
    Public Function CalcularID() As String
        Try
            ' PPC is a module-level buffer, so the value read here stays in it after the call.
            RegKeySoftwareQuerieApp.QueryValue(PPC, "PocketPC", 255)
            CalcularID = GetRealString(PPC)
        Catch exc As Exception
            Try
                RegKeySoftwareQuerie.SetKeyValue("MT v2.1", PocketPCID(), "PocketPC")
            Catch ex As Exception
            End Try
        End Try


    End Function


    ''' <summary>
    ''' Builds a code of the form "123456-7890" from PocketPC_ID's text: each "-" separated group
    ''' becomes the sum of its hex digit values and the sums are joined. Any exception gives instead
    ''' six random digits followed by "-2839".
    ''' </summary>
    Public Function PocketPCID() As String
        Dim pocket As New PocketPC_ID
        Dim ret As String = ""
        Try
            Dim id() As String
            Dim MyFull As String = ""
            Dim ptr As Integer = 0
            Dim ptr2 As Integer = 0
            Dim MyId As Long = 0
            Dim MyTotal As Long = 0
            Dim lIndex As String = ""

            ' For example "1A3-04" gives the groups "1A3" and "04", summed to 14 and 4, so MyFull
            ' becomes "144".
            id = pocket.ToString.Split("-")

            While (ptr <= id.GetUpperBound(0))
                While (ptr2 < id(ptr).Length)
                    ' A letter is read as one hex digit via Val("&H" & c), so A to F give 10 to
                    ' 15; a letter outside A to F gives 0 from Val.
                    If Char.IsLetter(id(ptr)(ptr2)) Then
                        MyId = Val("&H" + id(ptr).Substring(ptr2, 1))
                    Else
                        ' Digits go through Int on the one-character string, which Option Strict
                        ' Off converts to a number.
                        MyId = Int(id(ptr).Substring(ptr2, 1))
                    End If
                    MyTotal = MyTotal + MyId
                    ptr2 += 1
                End While
                ' Sums are joined as decimal text, so a group total of 14 adds two characters; the
                ' length of MyFull therefore depends on the totals, not on the number of groups.
                MyFull = MyFull + CStr(MyTotal)
                MyTotal = 0
                ptr2 = 0
                ptr += 1

            End While
            'teste se tem 10 casas
            If MyFull.Length < 10 Then
                ' The loop runs from 0 to len2fill inclusive, so it appends len2fill+1 digits: a
                ' 7-character "1441234" gets "0123" and becomes 11 characters, enough for the 10
                ' taken below.
                Dim len2fill As Short = 10 - MyFull.Length

                For i As Short = 0 To len2fill
                    MyFull += CStr(i)
                Next
            End If
            ' Only the first 10 characters are used, split 6 and 4; anything longer is dropped.
            ret = MyFull.Substring(0, 6) & "-" & MyFull.Substring(6, 4)
        Catch exc As Exception
            Randomize()
            ' Int(888889 * Rnd() + 111111) lies in 111111..999999, so MyNum always has exactly six
            ' digits for Substring(0, 6).
            Dim NumAleatorio As Single = Int(888889 * Rnd() + 111111)
            Dim MyNum As String = NumAleatorio.ToString
            ret = MyNum.Substring(0, 6) & "-" & "2839"
        End Try

        PocketPCID = ret

    End Function


    ''' <summary>
    ''' Returns the file's length in bytes; with On Error Resume Next a missing file makes the
    ''' Return fail silently, and the function returns its default 0.
    ''' </summary>
    Public Function TamanhoFicheiro(ByVal strFicheiro As String) As Long

        'Devolve o tamanho de um ficheiro em bytes

        On Error Resume Next

        Dim objFSO As New System.IO.FileInfo(strFicheiro)

        Return objFSO.Length

    End Function


    ''' <summary>
    ''' Loads PicNome into PictureObj from the assembly's embedded resources when bEmbedded is set,
    ''' otherwise from Path when it is not blank, otherwise from the application folder. Returns
    ''' True when the image was set.
    ''' </summary>
    Public Function LoadImagem(ByVal PictureObj As PictureBox, ByVal PicNome As String, Optional ByVal bEmbedded As Boolean = False, Optional ByVal Path As String = "") As Boolean
        Try
            If bEmbedded Then
                ' Embedded resource names are the assembly's root namespace plus the file name, so
                ' PicNome must match the resource name including its extension.
                PictureObj.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("MobileTecaV2." & PicNome))
            Else
                If Path.Trim <> "" Then
                    PictureObj.Image = New Bitmap(Path.Trim)
                Else
                    PictureObj.Image = New Bitmap(GetAppPath() & PicNome)
                End If

            End If
            Return True
        Catch exc As System.IO.DirectoryNotFoundException
            PictureObj.Image = Nothing
            Return False
        Catch exc2 As System.IO.FileNotFoundException
            PictureObj.Image = Nothing
            Return False
        Catch exc3 As Exception
            MsgBox(CStr(Err.Number) & " - " & exc3.Message, MsgBoxStyle.Critical)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Looks for another process of this program under Mono and returns True if one exists. The
    ''' argument is not used in the search.
    ''' </summary>
    Public Function IsRunning(ByVal WindowName As String) As Boolean
        Dim lHandle As Int32 = 0
        For Each p As Process In Process.GetProcesses
            Try
                ' /proc/<id>/cmdline holds the arguments separated by Chr(0), so matching the
                ' module name followed by Chr(0) only matches a whole argument ending in that
                ' name. Processes that end or whose file cannot be read are skipped by the empty
                ' Catch.
                If p.Id <> Process.GetCurrentProcess.Id AndAlso p.ProcessName.StartsWith("mono") AndAlso _
                   IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.Name & Chr(0)) Then lHandle = p.Id
            Catch
            End Try
        Next
        If lHandle <> 0 Then
            'Another mono process runs this program's file: that copy is left as it is, this one ends.
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Sets the application-wide current cursor to the wait cursor or back to the default; callers
    ''' must pair True with a later False.
    ''' </summary>
    Public Sub ShowWaitCursor(ByVal bShowCursor As Boolean)
        Dim cursor As Cursor = Cursors.Default
        If bShowCursor Then
            cursor = Cursors.WaitCursor
        End If
        System.Windows.Forms.Cursor.Current = cursor
    End Sub

    'Windows CE shows a form's ToolBar in the menu bar at its foot. Here it is docked there, below
    'the form's designed area, and the empty MainMenu is dropped: Mono leaves a tool window that
    'has one without a working close box.
    Public Sub BarraCE(ByVal f As Form, Optional ByVal tb As ToolBar = Nothing)
        f.Menu = Nothing
        ' Without a toolbar only the menu is removed and the form keeps its size.
        If tb Is Nothing Then Exit Sub
        tb.Dock = DockStyle.Bottom
        ' The form grows by the toolbar's height so the docked bar does not cover controls placed
        ' in the designed area.
        f.Height += tb.Height
    End Sub


    ''' <summary>
    ''' Returns the folder of the running assembly ending with the directory separator, so callers
    ''' can append a file name directly, as in GetAppPath() &amp; "ImgFundo.jpg".
    ''' </summary>
    Public Function GetAppPath() As String
        Dim tmpPath As String
        tmpPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' A location with no separator yields just the separator character, not an empty string.
        If tmpPath.LastIndexOf(IO.Path.DirectorySeparatorChar) = -1 Then
            tmpPath = IO.Path.DirectorySeparatorChar
        Else
            tmpPath = tmpPath.Substring(0, tmpPath.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        End If
        Return tmpPath
    End Function

    ''' <summary>
    ''' Sizes a vertical scroll bar so its range equals the part of Panel that does not fit, and
    ''' moves Panel up by the current value unless TopPanel is set.
    ''' </summary>
    Public Sub pResizeScrollBar(ByVal InPanel As Microsoft.WindowsCE.Forms.InputPanel, ByVal Scroll As ScrollBar, ByVal Panel As Panel, Optional ByVal TopPanel As Boolean = False)

        If InPanel.Enabled = True Then
            Scroll.Height = SB_HEIGHT_SIP
            ' First pass: Maximum is the hidden height, e.g. a 400-pixel panel with the input
            ' panel up gives 400 - 188 = 212.
            Scroll.Maximum = Panel.Height - SB_HEIGHT_SIP
        Else
            Scroll.Height = SB_HEIGHT_NOSIP
            Scroll.Maximum = Panel.Height - SB_HEIGHT_NOSIP
        End If
        ' LargeChange becomes hidden height + 1 and Maximum twice the hidden height; for 212 that
        ' is 213 and 424. A scroll bar reaches at most Maximum - LargeChange + 1 = 212, so the
        ' thumb spans the visible part and the last value shows the bottom of the panel.
        Scroll.LargeChange = (Scroll.Maximum / 1) + 1
        Scroll.Maximum = (Scroll.LargeChange * 2) - 2
        If TopPanel Then Exit Sub

        ' Panel.Top is set negative so the panel slides up inside its container; a value of 50
        ' puts its top 50 pixels above the view.
        Panel.Top = -Scroll.Value

    End Sub

    'encriptar e desencriptar
    Public Function EncDec(ByRef Str2Conv As String, ByRef Inc As Short) As String
        ' Shifts each character of the trimmed text by Inc and -Inc in turn, so EncDec("AB", -1)
        ' gives "@C" (65-1, 66+1) and EncDec("@C", 1) gives "AB" back. Leading and trailing spaces
        ' are lost, and an exception ends the loop, returning the characters built so far.
        Try
            Dim x As Integer, v As Integer
            EncDec = ""
            v = 1
            For x = 1 To Str2Conv.Trim.Length
                EncDec &= Chr(Asc(Mid(Str2Conv.Trim, x, 1)) + Inc * v)
                v = v * -1
            Next
        Catch e As Exception
        End Try
    End Function


    ''' <summary>
    ''' Returns the fallback when the input is empty or only spaces, otherwise the input unchanged
    ''' (not trimmed).
    ''' </summary>
    Public Function CEmpty(ByRef ValorEntrada As String, ByRef ValorSaida As String) As String
        If Trim(ValorEntrada) = "" Then
            Return ValorSaida
        Else
            Return ValorEntrada
        End If
    End Function

    ''' <summary>
    ''' Maps a database null to the fallback text; only DBNull.Value is replaced, any other value is
    ''' returned through ToString.
    ''' </summary>
    Public Function CNull(ByRef ValorEntrada As Object, ByRef ValorSaida As String) As String
        If IsDBNull(ValorEntrada) Then
            Return ValorSaida
        Else
            Return ValorEntrada.ToString
        End If
    End Function

    ''' <summary>
    ''' Creates random version 4 GUIDs as laid out in RFC 4122; only the shared NewGuid is reachable
    ''' because the constructor is private.
    ''' </summary>
    Public Class PocketGuid
        ''' <SUMMARY>
        ''' Private constructor to prevent instantiation of this class.
        ''' </SUMMARY>
        Private Sub New()

        End Sub

        ''' <SUMMARY>
        ''' Generates a new, Version 4 GUID.  The underlying algorithm is described in detail
        ''' in RFC 4122, Section 4.4:  Algorithms for Creating a UUID from Truly Random or
        ''' Pseudo-Random Numbers.  Basically, the 128 bits that comprise the GUID
        ''' are created from a cryptographically random series of bytes.
        ''' </SUMMARY>
        ''' <RETURNS>The Guid for the GUID</RETURNS>
        Public Shared Function NewGuid() As Guid
            ' guid starts as Guid.Empty, so if filling the bytes throws the exception passes to
            ' the caller through the Finally without a value being returned.
            Dim provider As IntPtr = IntPtr.Zero
            Dim bytes As Byte() = Nothing
            Dim guid As Guid = Guid.Empty

            Try
                'Random bytes from the framework's cryptographic generator.
                bytes = New Byte(ConstValues.ByteArraySize - 1) {}

                ' All 16 bytes are filled first; the two lines pairs below then overwrite the bits
                ' that RFC 4122 reserves for variant and version.
                System.Security.Cryptography.RandomNumberGenerator.Create.GetBytes(bytes)

                'Set the variant and version fields per the specification.
                bytes(ConstValues.VariantByte) = CByte(bytes(ConstValues.VariantByte) And ConstValues.VariantByteMask)
                ' Byte 8 keeps its low six bits and gets 10 in the top two (2 shifted left by 6 is
                ' &H80); for example &HFF becomes &H3F Or &H80 = &HBF.
                bytes(ConstValues.VariantByte) = CByte(bytes(ConstValues.VariantByte) Or (CInt(GuidVariant.Standard) << ConstValues.VariantByteShift))
                bytes(ConstValues.VersionByte) = CByte(bytes(ConstValues.VersionByte) And ConstValues.VersionByteMask)
                ' Byte 7 keeps its low nibble and gets 4 in the high nibble; &HAB becomes &H0B Or
                ' &H40 = &H4B. The Guid byte-array constructor stores the third group
                ' little-endian, so byte 7 is the high byte there and the text form shows the 4 as
                ' that group's first digit.
                bytes(ConstValues.VersionByte) = CByte(bytes(ConstValues.VersionByte) Or (CInt(GuidVersion.Random) << ConstValues.VersionByteShift))

                ' Instantiate and return the new Guid, releasing the
                ' cryptography context.
                guid = New Guid(bytes)
            Finally
                'Free the cryptography context.
                If Not provider.Equals(IntPtr.Zero) Then
                    WinApi.CryptReleaseContext(provider, 0)
                End If
            End Try

            ' The bytes are passed to Guid's constructor, which takes its own copy, so the local
            ' array is no longer needed after this.
            Return guid
        End Function

        ''' <SUMMARY>
        ''' Constant values used by the class.
        ''' </SUMMARY>
        Private Class ConstValues
            ''' <SUMMARY>
            ''' Number of bytes in a Guid.
            ''' </SUMMARY>
            Public Const ByteArraySize As Integer = 16
            ''' <SUMMARY>
            ''' Specified the index of the byte that contains the variant bits.
            ''' </SUMMARY>
            Public Const VariantByte As Integer = 8
            ''' <SUMMARY>
            ''' The mask for setting the variant bits as specified in the RFC.
            ''' </SUMMARY>
            Public Const VariantByteMask As Integer = &H3F
            ''' <SUMMARY>
            ''' The shift for setting the variant bits as specified in the RFC.
            ''' </SUMMARY>
            Public Const VariantByteShift As Integer = 6
            ''' <SUMMARY>
            ''' Specified the index of the byte that contains the version bits.
            ''' </SUMMARY>
            Public Const VersionByte As Integer = 7
            ''' <SUMMARY>
            ''' The mask for setting the version bits as specified in the RFC.
            ''' </SUMMARY>
            Public Const VersionByteMask As Integer = &HF
            ''' <SUMMARY>
            ''' The shift for setting the version bits as specified in the RFC.
            ''' </SUMMARY>
            Public Const VersionByteShift As Integer = 4
        End Class

        ''' <SUMMARY>
        ''' Native API calls required to create the Guid.
        ''' </SUMMARY>
        Private Class WinApi
            Public Const PROV_RSA_FULL As Integer = 1
            Public Const CRYPT_VERIFYCONTEXT As Integer = &HF0000000

            <DllImport("coredll.dll")> _
            Public Shared Function CryptAcquireContext(ByRef phProv As IntPtr, ByVal pszContainer As String, ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Boolean : End Function

            <DllImport("coredll.dll")> _
            Public Shared Function CryptReleaseContext(ByVal hProv As IntPtr, ByVal dwFlags As Integer) As Boolean : End Function

            <DllImport("coredll.dll")> _
            Public Shared Function CryptGenRandom(ByVal hProv As IntPtr, ByVal dwLen As Integer, ByVal pbBuffer As Byte()) As Boolean : End Function
        End Class

        ''' <SUMMARY>
        ''' Values for the variant bits as defined by the RFC.
        ''' </SUMMARY>
        Private Enum GuidVariant
            ReservedNCS = &H0
            Standard = &H2
            ReservedMicrosoft = &H6
            ReservedFuture = &H7
        End Enum

        ''' <SUMMARY>
        ''' Values for the version bits as defined by the RFC.
        ''' </SUMMARY>
        Private Enum GuidVersion
            TimeBased = &H1
            Reserved = &H2
            NameBased = &H3
            Random = &H4
        End Enum
    End Class

    ''' <summary>
    ''' Parses text in any of the standard GUID formats; bad text throws FormatException and Nothing
    ''' throws ArgumentNullException, neither is caught here.
    ''' </summary>
    Public Function String2Guid(ByVal Texto As String) As Guid
        Return New System.Guid(Texto)
    End Function

    Public Function GetRealString(ByRef Texto As String) As String
        ' IndexOf is zero-based, so it equals the number of characters before the first Chr(0) and
        ' Mid returns exactly those. The text must contain a Chr(0): with none IndexOf gives -1
        ' and Mid throws on the negative length.
        Return Trim(Mid(Texto, 1, Texto.IndexOf(Chr(0))))
    End Function

    ''' <summary>
    ''' Replaces every "&lt;???1&gt;" in Texto; the overloads below do the same for placeholders up
    ''' to "&lt;???4&gt;".
    ''' </summary>
    Public Function SubstituirTexto(ByVal Texto As String, ByVal Texto_Subst1 As String) As String

        Return Replace(Texto, "<???1>", Texto_Subst1)

    End Function

    Public Function SubstituirTexto(ByVal Texto As String, ByVal Texto_Subst1 As String, ByVal Texto_Subst2 As String) As String

        ' Replacements run in number order, so text put in for "<???1>" that itself contains
        ' "<???2>" is replaced again by the next step.
        Texto = Replace(Texto, "<???1>", Texto_Subst1)
        Return Replace(Texto, "<???2>", Texto_Subst2)

    End Function

    Public Function SubstituirTexto(ByVal Texto As String, ByVal Texto_Subst1 As String, ByVal Texto_Subst2 As String, ByVal Texto_Subst3 As String) As String

        Texto = Replace(Texto, "<???1>", Texto_Subst1)
        Texto = Replace(Texto, "<???2>", Texto_Subst2)
        Return Replace(Texto, "<???3>", Texto_Subst3)

    End Function

    Public Function SubstituirTexto(ByVal Texto As String, ByVal Texto_Subst1 As String, ByVal Texto_Subst2 As String, ByVal Texto_Subst3 As String, ByVal Texto_Subst4 As String) As String

        Texto = Replace(Texto, "<???1>", Texto_Subst1)
        Texto = Replace(Texto, "<???2>", Texto_Subst2)
        Texto = Replace(Texto, "<???3>", Texto_Subst3)
        Return Replace(Texto, "<???4>", Texto_Subst4)

    End Function

    ''' <summary>
    ''' Returns True when the day falls outside the range allowed for the month (and the year, if
    ''' given), and False otherwise, including when all three parts are empty or the day is blank.
    ''' Non-numeric text makes CInt or CShort throw, which is not caught here.
    ''' </summary>
    Public Function ValidarData(ByVal Ano As String, ByVal Mes As String, ByVal Dia As String) As Boolean
        If Ano.Trim = "" And Mes.Trim = "" And Dia.Trim = "" Then
            ValidarData = False
        Else
            ' With no year there is no leap test, and February allows up to 29 days in the branch
            ' below.
            If Ano.Trim <> "" Then
                ' DateSerial rolls 29 February into 1 March in a common year, so the day is 29
                ' only in a leap year: 2024 stays 29, 2023 gives 1 and falls to the 28-day branch.
                If Microsoft.VisualBasic.Day(DateSerial(CInt(Ano), 2, 29)) = 29 Then
                    ' A blank month becomes 0 through CEmpty and lands in Case Else, which accepts
                    ' days 1 to 31.
                    Select Case CInt(CEmpty(Mes, "0"))
                        Case 2
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 29 Then
                                    ValidarData = True
                                End If
                            End If
                        Case 4, 6, 9, 11
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 30 Then
                                    ValidarData = True
                                End If
                            End If
                        Case Else
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 31 Then
                                    ValidarData = True
                                End If
                            End If

                    End Select
                Else
                    Select Case CInt(CEmpty(Mes, "0"))
                        Case 2
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 28 Then
                                    ValidarData = True
                                End If
                            End If
                        Case 4, 6, 9, 11
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 30 Then
                                    ValidarData = True
                                End If
                            End If
                        Case Else
                            If Dia.Trim <> "" Then
                                If CShort(Dia) < 1 Or CShort(Dia) > 31 Then
                                    ValidarData = True
                                End If
                            End If

                    End Select
                End If
            Else
                Select Case CInt(CEmpty(Mes, "0"))
                    Case 2
                        If Dia.Trim <> "" Then
                            If CShort(Dia) < 1 Or CShort(Dia) > 29 Then
                                ValidarData = True
                            End If
                        End If
                    Case 4, 6, 9, 11
                        If Dia.Trim <> "" Then
                            If CShort(Dia) < 1 Or CShort(Dia) > 30 Then
                                ValidarData = True
                            End If
                        End If
                    Case Else
                        If Dia.Trim <> "" Then
                            If CShort(Dia) < 1 Or CShort(Dia) > 31 Then
                                ValidarData = True
                            End If
                        End If

                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a Date from separate day, month and year text in the order the current culture's
    ''' short date pattern expects. Patterns using a separator other than DataSep, or another order,
    ''' match no Case and the function returns the default Date.
    ''' </summary>
    Public Function ConvData(ByVal Dia As String, ByVal Mes As String, ByVal Ano As String) As Date
        Try
            ' The pattern is compared as text against every day/month/year order built with
            ' DataSep, one or two letters per field, so DataSep must hold the culture's actual
            ' separator.
            Dim MyDateFormat As String = System.Globalization.DateTimeFormatInfo.CurrentInfo().ShortDatePattern.ToString
            Select Case MyDateFormat
                Case "d" & DataSep & "M" & DataSep & "yy", "d" & DataSep & "M" & DataSep & "yyyy", "d" & DataSep & "MM" & DataSep & "yy", "d" & DataSep & "MM" & DataSep & "yyyy", "dd" & DataSep & "M" & DataSep & "yy", "dd" & DataSep & "M" & DataSep & "yyyy", "dd" & DataSep & "MM" & DataSep & "yy", "dd" & DataSep & "MM" & DataSep & "yyyy"
                    ' CDate parses the "/" joined text with the current culture, then Format and a
                    ' second CDate bring it back to a Date; an impossible date such as day 31 in
                    ' month 4 throws and lands in the Catch.
                    ConvData = CDate(Format(CDate(Dia & "/" & Mes & "/" & Ano), "dd/MM/yyyy"))
                Case "M" & DataSep & "d" & DataSep & "yy", "M" & DataSep & "d" & DataSep & "yyyy", "MM" & DataSep & "d" & DataSep & "yy", "MM" & DataSep & "d" & DataSep & "yyyy", "M" & DataSep & "dd" & DataSep & "yy", "M" & DataSep & "dd" & DataSep & "yyyy", "MM" & DataSep & "dd" & DataSep & "yy", "MM" & DataSep & "dd" & DataSep & "yyyy"
                    ConvData = CDate(Format(CDate(Mes & "/" & Dia & "/" & Ano), "MM/dd/yyyy"))
                Case "yy" & DataSep & "M" & DataSep & "d", "yyyy" & DataSep & "M" & DataSep & "d", "yy" & DataSep & "MM" & DataSep & "d", "yyyy" & DataSep & "MM" & DataSep & "d", "yy" & DataSep & "M" & DataSep & "dd", "yyyy" & DataSep & "M" & DataSep & "dd", "yy" & DataSep & "MM" & DataSep & "dd", "yyyy" & DataSep & "MM" & DataSep & "dd"
                    ConvData = CDate(Format(CDate(Ano & "/" & Mes & "/" & Dia), "yyyy/MM/dd"))
            End Select

        Catch
            '01/01/1900
            ConvData = New Date(599266080000000000)
        End Try


    End Function

    ''' <summary>
    ''' Selects the first item whose code or description matches, checking only one criterion: a
    ''' numeric code if one other than -123 is passed, else a string code if not empty, else the
    ''' description. Nothing found leaves no selection.
    ''' </summary>
    Public Sub FindComboItem(ByVal CmbObj As System.Windows.Forms.ComboBox, Optional ByVal CodigoNum As Integer = -123, Optional ByVal CodigoString As String = "", Optional ByVal DescString As String = "")

        Dim cell As C_CombosNumerico, i As Integer
        Dim cell2 As C_CombosString
        ' The selection is cleared first, so a failed search never leaves an earlier item
        ' selected.
        CmbObj.SelectedIndex = -1

        ' -123 means "no numeric code"; it is also the code CarregarCombo gives its dash separator
        ' item, so that item can never be found by code.
        If CodigoNum <> -123 Then
            cell = New C_CombosNumerico
            For i = 0 To CmbObj.Items.Count - 1
                ' Items are cast implicitly to C_CombosNumerico; a combo filled with string items
                ' throws here, so the search mode must match how the combo was loaded.
                cell = CmbObj.Items(i)
                If cell.Codigo = CodigoNum Then
                    CmbObj.SelectedIndex = i
                    Exit Sub
                End If
            Next
        Else
            ' An empty string means "not given", which is why the string separator item with code
            ' "" is never matched.
            If CodigoString <> "" Then
                cell2 = New C_CombosString
                For i = 0 To CmbObj.Items.Count - 1
                    cell2 = CmbObj.Items(i)
                    If cell2.Codigo = CodigoString Then
                        CmbObj.SelectedIndex = i
                        Exit Sub
                    End If
                Next
            Else
                If DescString <> "" Then
                    cell2 = New C_CombosString
                    For i = 0 To CmbObj.Items.Count - 1
                        cell2 = CmbObj.Items(i)
                        If cell2.Descricao = DescString Then
                            CmbObj.SelectedIndex = i
                            Exit Sub
                        End If
                    Next
                End If
            End If

        End If
        CmbObj.SelectedIndex = -1

    End Sub

    Public Sub FindComboItemGUID(ByVal CmbObj As System.Windows.Forms.ComboBox, ByVal CodigoGuid As Guid)

        Dim cell As New C_CombosGUID, i As Integer

        CmbObj.SelectedIndex = -1
        If Not CodigoGuid.Equals(Guid.Empty) Then
            For i = 0 To CmbObj.Items.Count - 1
                ' Items must be C_CombosGUID, the type CarregarComboGUID adds when no optional
                ' field is given; for combos loaded with an optional field use
                ' FindComboItemGUIDOpt.
                cell = CmbObj.Items(i)
                If CodigoGuid.Equals(cell.Codigo) Then
                    CmbObj.SelectedIndex = i
                    ' Refresh repaints the combo right away after the index changes.
                    CmbObj.Refresh()
                    Exit For
                End If
            Next
        End If

    End Sub

    Public Sub FindComboItemGUIDOpt(ByVal CmbObj As System.Windows.Forms.ComboBox, ByVal CodigoGuid As Guid)

        Dim cell As New C_CombosGUIDOpcional, i As Integer

        CmbObj.SelectedIndex = -1
        If Not CodigoGuid.Equals(Guid.Empty) Then
            For i = 0 To CmbObj.Items.Count - 1
                ' Same search as FindComboItemGUID, but items are cast to C_CombosGUIDOpcional,
                ' the type CarregarComboGUID adds when CampoOpcional is given.
                cell = CmbObj.Items(i)
                If CodigoGuid.Equals(cell.Codigo) Then
                    CmbObj.SelectedIndex = i
                    CmbObj.Refresh()
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills the combo from a table with numeric or string codes, sorted by the description field,
    ''' then appends a separator item of 100 dashes. Table, field names and WhereClause are joined
    ''' into the SQL text as given, without parameters.
    ''' </summary>
    Public Sub CarregarCombo(ByVal Numerico As Boolean, ByVal TabelaCombo As String, ByVal CmbBoxObj As System.Windows.Forms.ComboBox, ByVal CampoCodigo As String, ByVal CampoDesc As String, Optional ByVal WhereClause As String = "")

        ' A new connection is opened for each load from QuerieDBCE's connection string and closed
        ' in Finally, so the shared connection's state is not changed.
        Dim Cnx As New SqlCeConnection(QuerieDBCE.ConnectionString & ";Password = " & EncDec("", -1).Trim)
        Dim Reader As SqlCeDataReader
        Dim SqlCmd As SqlCeCommand
        Dim cell As C_CombosNumerico
        Dim ObjTemp As C_CombosNumerico
        Dim Cell2 As C_CombosString
        Dim ObjTemp2 As C_CombosString

        If WhereClause = "" Then
            SqlCmd = New SqlCeCommand("SELECT * FROM " & TabelaCombo & " ORDER BY " & CampoDesc, Cnx)
        Else
            SqlCmd = New SqlCeCommand("SELECT * FROM " & TabelaCombo & " WHERE " & WhereClause & " ORDER BY " & CampoDesc, Cnx)
        End If

        Try
            Cnx.Open()
            Reader = SqlCmd.ExecuteReader()
            ' Items are cleared only after the query has run, so a failing query leaves the
            ' combo's previous items in place.
            CmbBoxObj.Items.Clear()
            If Numerico Then
                While Reader.Read
                    cell = New C_CombosNumerico
                    ' CInt on the code column throws for a null or non-numeric value, which ends
                    ' the load with a message and a partly filled combo.
                    cell.Codigo = CInt(Reader.Item(CampoCodigo))
                    cell.Descricao = Reader.Item(CampoDesc).ToString & ""
                    CmbBoxObj.Items.Add(cell)
                End While
                ' The separator goes after all rows, with code -123 or "" so FindComboItem cannot
                ' select it by code.
                ObjTemp = New C_CombosNumerico
                ObjTemp.Codigo = -123
                ObjTemp.Descricao = New String("-", 100)
                CmbBoxObj.Items.Add(ObjTemp)
            Else
                While Reader.Read
                    Cell2 = New C_CombosString
                    Cell2.Codigo = Reader.Item(CampoCodigo).ToString & ""
                    Cell2.Descricao = Reader.Item(CampoDesc).ToString & ""
                    CmbBoxObj.Items.Add(Cell2)
                End While
                ObjTemp2 = New C_CombosString
                ObjTemp2.Codigo = ""
                ObjTemp2.Descricao = New String("-", 100)
                CmbBoxObj.Items.Add(ObjTemp2)
            End If

            ' No item is selected after loading; callers use FindComboItem to set one.
            CmbBoxObj.SelectedIndex = -1
        Catch exc As SqlCeException
            MsgBox(CStr(exc.NativeError) & "-" & exc.Message, MsgBoxStyle.Critical)
        Catch exc2 As Exception
            MsgBox(CStr(Err.Number) & " - " & exc2.Message, MsgBoxStyle.Critical)
        Finally
            ' Reader is still Nothing when Open or ExecuteReader fails, hence the check before
            ' closing.
            If Not Reader Is Nothing Then Reader.Close()
            Cnx.Close()
        End Try

    End Sub

    'carrega combo box com descrições
    Public Sub CarregarComboGUID(ByVal TabelaCombo As String, _
                                 ByVal CmbBoxObj As System.Windows.Forms.ComboBox, _
                                 ByVal CampoCodigo As String, _
                                 ByVal CampoDesc As String, _
                                 Optional ByVal WhereClause As String = "", _
                                 Optional ByVal Todos As Boolean = False, _
                                 Optional ByVal OrderByDir As String = "", _
                                 Optional ByVal CampoOpcional As String = "", _
                                 Optional ByVal CampoOrderBy As String = "", _
                                 Optional ByVal Statement As String = "")

        Dim Cnx As New SqlCeConnection(QuerieDBCE.ConnectionString & ";Password = " & EncDec("", -1).Trim)
        Dim Reader As SqlCeDataReader
        Dim SqlCmd As New SqlCeCommand
        Dim Where As String = ""
        Dim OrderBy As String = ""
        Dim cell As C_CombosGUID
        Dim cell2 As C_CombosGUIDOpcional
        Dim ObjTemp2 As C_CombosGUIDOpcional
        Dim ObjTemp As C_CombosGUID

        SqlCmd.Connection = Cnx
        ' WhereClause is the condition only; " WHERE " is added here.
        If WhereClause <> "" Then Where = " WHERE " & WhereClause


        ' CampoOrderBy, when given, replaces the description sort and OrderByDir is then ignored.
        If CampoOrderBy = "" Then
            OrderBy = " ORDER BY " & CampoDesc & " " & OrderByDir
        Else
            OrderBy = " ORDER BY " & CampoOrderBy & " "
        End If

        ' Statement, when given, replaces "*" as the column list, so it must include CampoCodigo,
        ' CampoDesc and CampoOpcional if used.
        If Statement.Trim = "" Then

            SqlCmd.CommandText = "SELECT * FROM " & TabelaCombo & Where & OrderBy
        Else
            SqlCmd.CommandText = "SELECT " & Statement & " FROM " & TabelaCombo & Where & OrderBy
        End If

        Try
            Cnx.Open()
            Reader = SqlCmd.ExecuteReader()
            CmbBoxObj.Items.Clear()
            While Reader.Read
                ' CampoOpcional is checked for each row, but it does not change during the loop,
                ' so every item in the combo has the same type.
                If CampoOpcional.Trim = "" Then
                    cell = New C_CombosGUID
                    ' The code column must hold a Guid; a null or other type makes CType throw and
                    ' ends the load with a message.
                    cell.Codigo = CType(Reader.Item(CampoCodigo), Guid)
                    cell.Descricao = Reader.Item(CampoDesc).ToString & ""
                    CmbBoxObj.Items.Add(cell)
                Else
                    'Se existe campo opcional
                    cell2 = New C_CombosGUIDOpcional
                    cell2.Codigo = CType(Reader.Item(CampoCodigo), Guid)
                    cell2.Descricao = Reader.Item(CampoDesc).ToString & ""
                    cell2.Opcional = Reader.Item(CampoOpcional).ToString & ""
                    CmbBoxObj.Items.Add(cell2)
                End If

            End While

            'se pede para mostrar o todos adiciona o item
            If Todos Then
                If CampoOpcional.Trim = "" Then
                    Dim CeltodosLang As New C_CombosGUID
                    CeltodosLang.Codigo = Guid.Empty
                    ' The text comes from the global resources under the key AppIdioma & "_Todos",
                    ' one entry per language.
                    CeltodosLang.Descricao = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Todos")
                    CmbBoxObj.Items.Add(CeltodosLang)
                Else
                    Dim CeltodosLang2 As New C_CombosGUIDOpcional
                    CeltodosLang2.Codigo = Guid.Empty
                    CeltodosLang2.Descricao = M_Principal.LoadResGlobal.GetString(M_Principal.AppIdioma & "_Todos")
                    CmbBoxObj.Items.Add(CeltodosLang2)
                End If

            End If
            'adiciona elemento vazio
            If CampoOpcional.Trim = "" Then
                ObjTemp = New C_CombosGUID
                ObjTemp.Codigo = Guid.Empty
                ObjTemp.Descricao = New String("-", 100)
                CmbBoxObj.Items.Add(ObjTemp)
            Else
                'combo opcional, se tivermos campo opcional manda um combo com campo opcional
                ObjTemp2 = New C_CombosGUIDOpcional
                ObjTemp2.Codigo = Guid.Empty
                ObjTemp2.Descricao = New String("-", 100)
                CmbBoxObj.Items.Add(ObjTemp2)
            End If


            CmbBoxObj.SelectedIndex = -1
        Catch exc As SqlCeException
            MsgBox(CStr(exc.NativeError) & "-" & exc.Message, MsgBoxStyle.Critical)
        Catch exc2 As Exception
            MsgBox(CStr(Err.Number) & " - " & exc2.Message, MsgBoxStyle.Critical)
        Finally
            If Not Reader Is Nothing Then Reader.Close()
            Cnx.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the distinct values of one field as string items whose code and description are both
    ''' that value, sorted, with the usual dash separator at the end.
    ''' </summary>
    Public Sub CarregarComboDesc(ByVal TabelaCombo As String, _
                                  ByVal CmbBoxObj As System.Windows.Forms.ComboBox, _
                                  ByVal CampoDesc As String, _
                                  Optional ByVal WhereClause As String = "")

        Dim Cnx As New SqlCeConnection(QuerieDBCE.ConnectionString & _
                                         ";Password = " & EncDec("", -1).Trim)
        Dim Reader As SqlCeDataReader
        Dim SqlCmd As SqlCeCommand
        Dim ObjTemp As C_CombosString
        Dim cell As C_CombosString


        ' CampoDesc is used in both SELECT DISTINCT and ORDER BY, which keeps the sort on a
        ' selected column as DISTINCT requires.
        If WhereClause = "" Then
            SqlCmd = New SqlCeCommand("SELECT DISTINCT (" & CampoDesc & ") FROM " & _
                                TabelaCombo & " ORDER BY " & CampoDesc, Cnx)
        Else
            SqlCmd = New SqlCeCommand("SELECT DISTINCT (" & CampoDesc & ") FROM " _
                & TabelaCombo & " WHERE " & WhereClause & " ORDER BY " & CampoDesc, Cnx)
        End If

        Try

            Cnx.Open()
            Reader = SqlCmd.ExecuteReader()
            CmbBoxObj.Items.Clear()
            While Reader.Read
                cell = New C_CombosString
                ' The value serves as its own code, so FindComboItem can find it with either
                ' CodigoString or DescString.
                cell.Codigo = Reader.Item(CampoDesc).ToString & ""
                cell.Descricao = Reader.Item(CampoDesc).ToString & ""
                CmbBoxObj.Items.Add(cell)
            End While
            ObjTemp = New C_CombosString
            ObjTemp.Codigo = ""
            ObjTemp.Descricao = New String("-", 100)
            CmbBoxObj.Items.Add(ObjTemp)

            CmbBoxObj.SelectedIndex = -1
        Catch exc As SqlCeException
            MsgBox(CStr(exc.NativeError) & "-" & exc.Message, MsgBoxStyle.Critical)
        Catch exc2 As Exception
            MsgBox(CStr(Err.Number) & " - " & exc2.Message, MsgBoxStyle.Critical)
        Finally
            If Not Reader Is Nothing Then Reader.Close()
            Cnx.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a serial of exactly 16 characters whose first "-" group is "2839" and whose digit
    ''' sum passes the test below. When CriaFile is set it then rewrites the hidden file under
    ''' \Windows with the encoded serial and activation number and sets gProdID. Any exception
    ''' returns False.
    ''' </summary>
    Public Function ValidarSerialNumber(ByVal SerialNum2Validate As String, ByVal CriaFile As Boolean) As Boolean

        Dim SplitArr As String()
        Dim i As Integer, iStrPos3 As Integer

        Dim File As FileStream
        Dim FilePrint As IO.StreamWriter
        Dim fileInfo As System.IO.FileInfo

        Try
            ' The length is checked before splitting, so the group sizes themselves are not fixed;
            ' any split giving three groups totalling 16 characters with the dashes is checked
            ' further.
            If SerialNum2Validate.Length <> 16 Then
                ValidarSerialNumber = False
                Exit Function
            End If

            ' Upper-casing only affects letters; a letter in the digit groups still fails CDbl
            ' below and returns False through the Catch.
            SerialNum2Validate = SerialNum2Validate.ToUpper
            SplitArr = SerialNum2Validate.Split("-")


            ' SplitArr(2) is needed below; a serial with fewer than three groups throws
            ' IndexOutOfRange and returns False.
            If Not SplitArr(0).Equals("2839") Then
                ValidarSerialNumber = False
                Exit Function
            End If

            'Testar se é divisível por 7
            iStrPos3 = CInt(SplitArr(0).Substring(CInt("3"), 1))

            ' The sum starts from the fourth character of the first group and adds every digit of
            ' groups two and three except the one at index 3 of each; for "2839-12345-12345" that
            ' is 9 + 11 + 11 = 31, and 31 Mod 7 = 3, so it is rejected.
            For i = 0 To SplitArr(1).Length - 1
                If i <> 3 Then
                    iStrPos3 += CDbl(SplitArr(1).Substring(i, 1))
                End If
            Next

            For i = 0 To SplitArr(2).Length - 1
                If i <> 3 Then
                    iStrPos3 += CDbl(SplitArr(2).Substring(i, 1))
                End If
            Next

            If iStrPos3 Mod 7 <> 0 Then
                ValidarSerialNumber = False
                Exit Function
            End If

            ' Without CriaFile the serial is only checked: True is returned and nothing is
            ' written.
            If CriaFile Then
                'if file exists delete it
                If IO.File.Exists("\Windows\ce_ap" & "MT".ToLower & ".dll") Then
                    IO.File.Delete("\Windows\ce_ap" & "MT".ToLower & ".dll")
                End If
            Else
                ValidarSerialNumber = True
                Exit Function
            End If

            ' The file is created only when it is absent, and with CriaFile it was just deleted,
            ' so the write normally runs.
            If Not IO.File.Exists("\Windows\ce_ap" & "MT".ToLower & ".dll") Then
                File = New FileStream("\Windows\ce_ap" & "MT".ToLower & ".dll", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
                FilePrint = New StreamWriter(File, System.Text.Encoding.Default)
                ' Line one holds the serial and line two the current activation number, both
                ' shifted by EncDec with -1; ValidarActiveNumber writes the same two lines.
                FilePrint.WriteLine(EncDec(SerialNum2Validate, -1))
                FilePrint.WriteLine(EncDec(gActiveID, -1))
                FilePrint.Close()
                File.Close()
                fileInfo = New System.IO.FileInfo("\Windows\ce_ap" & "MT".ToLower & ".dll")
                ' Adding the two flag values sets both attributes, the same as combining them with
                ' Or.
                fileInfo.Attributes = IO.FileAttributes.Hidden + IO.FileAttributes.System
                ' gProdID is set only when the file was written, so ValidarActiveNumber, which
                ' reads character 8 of gProdID, depends on this step or on a value loaded
                ' elsewhere.
                gProdID = SerialNum2Validate
            End If
            ValidarSerialNumber = True

        Catch
            ValidarSerialNumber = False
        End Try


    End Function

    ''' <summary>
    ''' Checks an 11-character activation number against the device code from CalcularID and against
    ''' gProdID; on success it rewrites the hidden file, updates gActiveID and the registry, and
    ''' returns True. Any exception, including a missing device code or a short gProdID, returns
    ''' False.
    ''' </summary>
    Public Function ValidarActiveNumber(ByVal SerialNum2Validate As String) As Boolean
        Dim SplitArr As String(), SplitArr2 As String()
        Dim PrintText As String
        Dim File As FileStream
        Dim FilePrint As IO.StreamWriter
        Dim fileInfo As System.IO.FileInfo

        Try

            If SerialNum2Validate.Length <> 11 Then
                ValidarActiveNumber = False
                Exit Function
            End If
            SplitArr = SerialNum2Validate.Split("-")
            ' CalcularID returns text like "123456-7890"; it must read back from the registry,
            ' since Nothing here throws and the Catch returns False.
            SplitArr2 = CalcularID.Split("-")
            ' The first part is divided by the second and printed as "000.0000", with a comma
            ' separator changed to a dot and then the dot to a dash: 123456 / 7890 = 15.6471...
            ' gives "015-6471".
            PrintText = Replace(Replace(CDec(CInt(SplitArr2(0)) / CInt(SplitArr2(1))).ToString("000.0000").ToString, ",", "."), ".", "-")

            SplitArr2 = PrintText.Split("-")
            ' The activation number's second group must equal those four decimals, "6471" in the
            ' example above.
            If Not SplitArr2(1).Equals(SplitArr(1)) Then
                ValidarActiveNumber = False
                Exit Function
            End If

            ' CInt("3") is just 3, so the activation's first group must have character 3 equal to
            ' gProdID's character 8, character 4 equal to "2839"'s character 3, and character 5
            ' equal to the device code's character 3; that needs a first group of at least six
            ' characters.
            If SplitArr(0).Substring(CInt("3"), 1).Equals(gProdID.Substring(CInt(5 + CInt("3")), 1)) = False Then
                ValidarActiveNumber = False
                Exit Function
            End If

            If SplitArr(0).Substring(CInt("3") + 1, 1).Equals("2839".Substring(CInt("3"), 1)) = False Then
                ValidarActiveNumber = False
                Exit Function
            End If

            If SplitArr(0).Substring(CInt("3") + 2, 1).Equals(CalcularID.ToString.Substring(CInt("3"), 1)) = False Then
                ValidarActiveNumber = False
                Exit Function
            End If

            ' The file is rewritten only when it already exists; without it the number is still
            ' reported valid, but gActiveID and the registry are left as they were.
            If IO.File.Exists("\Windows\ce_ap" & "MT".ToLower & ".dll") Then
                IO.File.Delete("\Windows\ce_ap" & "MT".ToLower & ".dll")
                File = New FileStream("\Windows\ce_ap" & "MT".ToLower & ".dll", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
                FilePrint = New StreamWriter(File, System.Text.Encoding.Default)
                ' ProdID is written first and the activation number second, the same line order
                ' ValidarSerialNumber uses.
                FilePrint.WriteLine(EncDec(gProdID, -1))
                FilePrint.WriteLine(EncDec(SerialNum2Validate, -1))
                FilePrint.Close()
                File.Close()
                fileInfo = New System.IO.FileInfo("\Windows\ce_ap" & "MT".ToLower & ".dll")
                fileInfo.Attributes = IO.FileAttributes.Hidden + IO.FileAttributes.System
                gActiveID = SerialNum2Validate
                Try
                    ' Registry failures are ignored so that a valid number is still accepted once
                    ' the file has been written.
                    RegKeySoftwareQuerie.SetKeyValue("MT v2.1", EncDec(gActiveID, -1), "ActiveID")
                Catch exc As Exception
                End Try
                Try
                    RegKeySoftwareQuerie.SetKeyValue("MT v2.1", False, "Block")
                Catch exc As Exception

                End Try

            End If
            ValidarActiveNumber = True
        Catch
            ValidarActiveNumber = False
        End Try

    End Function

    '* Junta à pesquisa "AND Campo = valor" (ou LIKE), com o valor como parâmetro
    Public Sub Criterio(ByVal Cmd As SqlCeCommand, ByVal Campo As String, ByVal Texto As String, Optional ByVal Parecido As Boolean = False)
        ' A blank value adds no condition, so optional search fields can be passed straight from
        ' empty text boxes.
        If Trim(Texto) = "" Then Exit Sub
        ' Parameter names are numbered from the command's current parameter count, so the first is
        ' @p0 and conditions added in any order stay unique as long as parameters are only added
        ' by these helpers.
        Dim p As String = "@p" & Cmd.Parameters.Count
        ' The condition is appended with AND, so the command text must already end with a WHERE
        ' clause such as "WHERE del=0".
        Cmd.CommandText &= " AND " & Campo & If(Parecido, " LIKE ", "=") & p
        ' With Parecido the trimmed text is wrapped in % so LIKE matches it anywhere in the field:
        ' "abc" becomes "%abc%".
        Cmd.Parameters.Add(New SqlCeParameter(p, If(Parecido, "%" & Texto.Trim & "%", Texto.Trim)))
    End Sub

    '* Junta à pesquisa "AND CampoCod IN (...)": o registo tem, na tabela de ligação, um dos códigos (parâmetros)
    Public Sub CriterioLigacao(ByVal Cmd As SqlCeCommand, ByVal CampoCod As String, ByVal Tabela As String, ByVal CampoRegisto As String, ByVal CampoLigado As String, ByVal Codigos() As String)
        ' One parameter per code, named from the running parameter count like Criterio, so both
        ' helpers can be mixed on one command.
        Dim Ps As New List(Of String)
        For Each Cod As String In Codigos
            Ps.Add("@p" & Cmd.Parameters.Count)
            Cmd.Parameters.Add(New SqlCeParameter(Ps(Ps.Count - 1), Cod))
        Next
        ' The subquery keeps only link rows with del=0 whose linked field is one of the codes, and
        ' the outer record's CampoCod must be among their CampoRegisto values.
        Cmd.CommandText &= " AND " & CampoCod & " IN (SELECT " & CampoRegisto & " FROM " & Tabela & " WHERE del=0 AND " & CampoLigado & " IN (" & String.Join(",", Ps.ToArray) & "))"
    End Sub

    '* Códigos que a pesquisa encontrou, como texto 'a','b' para F_Listar.CarregarInfo ("" se nenhum)
    Public Function CodigosPesquisa(ByVal Cmd As SqlCeCommand) As String
        Dim Cods As New List(Of String)
        ' The command's connection must already be open; this function neither opens nor closes
        ' it.
        Dim dr As SqlCeDataReader = Cmd.ExecuteReader
        While dr.Read
            ' Each value of the first column is wrapped in single quotes, so two rows "a" and "b"
            ' give "'a','b'" and no rows give "".
            Cods.Add("'" & dr(0).ToString & "'")
        End While
        dr.Close()
        Return String.Join(",", Cods.ToArray)
    End Function

    ''' <summary>
    ''' Counts rows in a table on the shared QuerieDBCE connection, returning -1 on any error.
    ''' MainWhereTMP is appended after a space and must include the WHERE keyword itself.
    ''' </summary>
    Public Function ContaRegistos(ByVal MainTableTMP As String, Optional ByVal MainWhereTMP As String = "") As Integer
        Try
            If (QuerieDBCE.State = ConnectionState.Closed) Then
                QuerieDBCE.Open()
            End If
            Dim sqlCmd As New SqlCeCommand("SELECT Count(1) as Total FROM " & MainTableTMP & " " & MainWhereTMP, QuerieDBCE)
            Return CType(sqlCmd.ExecuteScalar, Integer)

        Catch
            Return -1
        Finally
            ' The shared connection is closed on every exit, including when the caller already had
            ' it open, so callers must not rely on it staying open after this call.
            QuerieDBCE.Close()
        End Try

    End Function

    ''' <summary>
    ''' Shifts every character up by 3 when Protege is set and down by 3 otherwise, so "abc" becomes
    ''' "def" and back. An empty input returns Nothing, since strResult is never assigned.
    ''' </summary>
    Public Function ProtecTexto(ByVal Protege As Boolean, ByVal strOriginal As String, Optional ByVal strGUID As String = "") As String

        Dim strResult As String
        Dim iValor As Integer, i As Short

        Dim strAux As String
        Dim strLetra As String

        iValor = 3

        For i = 0 To strOriginal.Length - 1
            Try
                If Protege Then
                    ' Chr throws for codes it cannot map; those characters go to the Catch instead
                    ' of being added here.
                    strResult &= Chr(Asc(strOriginal.Substring(i, 1)) + iValor)
                Else
                    strResult &= Chr(Asc(strOriginal.Substring(i, 1)) - iValor)
                End If
            Catch
                ' The range test always adds iValor, even when unprotecting; only characters whose
                ' shifted code leaves 0..255 are replaced by their unaccented letter before
                ' shifting, and others that failed add nothing.
                If Asc(strOriginal.Substring(i, 1)) + iValor < 0 OrElse Asc(strOriginal.Substring(i, 1)) + iValor > 255 Then
                    strAux = strOriginal.Substring(i, 1)
                    Select Case strAux
                        Case "A", "Á", "À", "Ã", "Â", "Ä"
                            strLetra = "A"
                        Case "a", "á", "à", "ã", "â", "ä"
                            strLetra = "a"
                        Case "E", "É", "Ê", "È"
                            strLetra = "E"
                        Case "e", "é", "ê", "è"
                            strLetra = "e"
                        Case "I", "Í", "Ì"
                            strLetra = "I"
                        Case "i", "á", "ì"
                            strLetra = "i"
                        Case "O", "Ó", "Ô", "Õ", "Ö", "Ò"
                            strLetra = "O"
                        Case "o", "ó", "ô", "õ", "ö", "ò"
                            strLetra = "o"
                        Case "U", "Ù", "Ú"
                            strLetra = "U"
                        Case "u", "ù", "ú"
                            strLetra = "u"
                        Case "C", "Ç"
                            strLetra = "C"
                        Case "c", "ç"
                            strLetra = "c"
                        Case Else
                    End Select

                    If Protege Then
                        strResult &= Chr(Asc(strLetra) + iValor)
                    Else
                        strResult &= Chr(Asc(strLetra) - iValor)
                    End If
                End If
            End Try

        Next
        ' The result has one character per input character that was shifted or mapped, so it can
        ' be shorter than the input when a character is dropped in the Catch.
        Return strResult

    End Function

End Module
