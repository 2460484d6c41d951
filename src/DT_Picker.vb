' Hosts a native Windows CE date picker on a form through P/Invoke calls to the Win32 window API.
' Load_DTPicker searches the form's window tree for the window whose caption equals a given text,
' creates a SysDateTimePick32 control inside it and returns the control's handle. The caller then
' passes that handle to SetDTP_Format, DTPicker_SetDate and getDTP_Time. The caption being
' searched for is kept in a module field that isDTPicker reads, so it is shared by all loads. The
' combo and list classes pair a key with text that ToString returns.
Imports System.Text
Imports System.Runtime.InteropServices
Module DT_Picker
    Dim DTPicker_hWnd As Int32
    ' Class name for the DateTimePicker Control
    Private Const DATETIMEPICK_CLASS As String = "SysDateTimePick32"

    ' DateTimePicker Constants
    Private Const ICC_DATE_CLASSES As Int32 = &H100

    ' MonthCalendar Constants
    Private Const MCSC_BACKGROUND As Int32 = 0
    Private Const MCSC_TEXT As Int32 = 1
    Private Const MCSC_TITLEBK As Int32 = 2
    Private Const MCSC_TITLETEXT As Int32 = 3
    Private Const MCSC_MONTHBK As Int32 = 4
    Private Const MCSC_TRAILINGTEXT As Int32 = 5

    ' DateTime style constants
    Private Const DTS_UPDOWN As Int32 = &H1
    Private Const DTS_SHOWNONE As Int32 = &H2
    Private Const DTS_SHORTDATEFORMAT As Int32 = &H0
    Private Const DTS_LONGDATEFORMAT As Int32 = &H4
    Private Const DTS_TIMEFORMAT As Int32 = &H9
    Private Const DTS_APPCANPARSE As Int32 = &H10
    Private Const DTS_RIGHTALIGN As Int32 = &H20

    ' DateTimePicker Messages
    Private Const DTM_GETSYSTEMTIME As Int32 = &H1001
    Private Const DTM_SETSYSTEMTIME As Int32 = &H1002
    Private Const DTM_GETRANGE As Int32 = &H1003
    Private Const DTM_SETRANGE As Int32 = &H1004
    Private Const DTM_SETFORMATA As Int32 = &H1005
    Private Const DTM_SETFORMATW As Int32 = &H1032
    Private Const DTM_SETMCCOLOR As Int32 = &H1006
    Private Const DTM_GETMCCOLOR As Int32 = &H1007
    Private Const DTM_GETMONTHCAL As Int32 = &H1008
    Private Const DTM_SETMCFONT As Int32 = &H1009
    Private Const DTM_GETMCFONT As Int32 = &H100A

    ' Month Calendar Messages
    Private Const MCM_GETCURSEL As Int32 = &H1001
    Private Const MCM_SETCURSEL As Int32 = &H1002
    Private Const MCM_GETMAXSELCOUNT As Int32 = &H1003
    Private Const MCM_SETMAXSELCOUNT As Int32 = &H1004
    Private Const MCM_GETSELRANGE As Int32 = &H1005
    Private Const MCM_SETSELRANGE As Int32 = &H1006
    Private Const MCM_GETMONTHRANGE As Int32 = &H1007
    Private Const MCM_SETDAYSTATE As Int32 = &H1008
    Private Const MCM_GETMINREQRECT As Int32 = &H1009
    Private Const MCM_SETCOLOR As Int32 = &H100A
    Private Const MCM_GETCOLOR As Int32 = &H100B
    Private Const MCM_SETTODAY As Int32 = &H100C
    Private Const MCM_GETTODAY As Int32 = &H100D
    Private Const MCM_HITTEST As Int32 = &H100E

    ' Window Styles
    Private Const WS_POPUP As Int32 = &H80000000
    Private Const WS_BORDER As Int32 = &H800000
    Private Const WS_CHILD As Int32 = &H40000000
    Private Const WS_VISIBLE As Int32 = &H10000000

    ' SetWindowPos Flags
    Private Const SWP_NOSIZE As Int32 = &H1
    Private Const SWP_NOMOVE As Int32 = &H2
    Private Const SWP_NOZORDER As Int32 = &H4
    Private Const SWP_NOREDRAW As Int32 = &H8
    Private Const SWP_NOACTIVATE As Int32 = &H10
    Private Const SWP_FRAMECHANGED As Int32 = &H20
    Private Const SWP_SHOWWINDOW As Int32 = &H40
    Private Const SWP_HIDEWINDOW As Int32 = &H80
    Private Const SWP_NOCOPYBITS As Int32 = &H100
    Private Const SWP_NOOWNERZORDER As Int32 = &H200

    ' GetWindow Flags
    Private Const GW_HWNDFIRST As Integer = 0
    Private Const GW_HWNDLAST As Integer = 1
    Private Const GW_HWNDNEXT As Integer = 2
    Private Const GW_HWNDPREV As Integer = 3
    Private Const GW_OWNER As Integer = 4
    Private Const GW_CHILD As Integer = 5

    ''' <summary>
    ''' Mirrors INITCOMMONCONTROLSEX. dwSize must hold the structure's own byte size and dwICC the
    ''' control classes to register; Load_DTPicker fills in both.
    ''' </summary>
    Public Structure InitCommonControlsExType
        Public dwSize As Integer
        Public dwICC As Integer
    End Structure

    ''' <summary>
    ''' The eight 16-bit fields follow the Win32 SYSTEMTIME order because instances are passed as
    ''' lParam of DTM_GETSYSTEMTIME and DTM_SETSYSTEMTIME. Reordering or adding fields would change
    ''' what the control reads and writes.
    ''' </summary>
    Public Class SystemTime
        Public Year As UInt16
        Public Month As UInt16
        Public DayOfWeek As UInt16
        Public Day As UInt16
        Public Hour As UInt16
        Public Minute As UInt16
        Public Second As UInt16
        Public MilliSecond As UInt16

        ''' <summary>
        ''' Zero-pads each field to a fixed width, independent of culture. For example, Year 12,
        ''' Month 3, Day 5, Hour 9, Minute 7, Second 0 and MilliSecond 4 give 0012-03-05
        ''' 09:07:00.004.
        ''' </summary>
        Public Function ToDBString() As String
            Return String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.{6:D3}", Year, Month, Day, Hour, Minute, Second, MilliSecond)
        End Function
        ''' <summary>
        ''' Day-first output is chosen only when the culture's short date pattern is exactly dd,
        ''' DataSep, MM, DataSep, yyyy. Every other pattern yields month/day/year, and the separator
        ''' written is always a slash.
        ''' </summary>
        Public Function ToDateString() As String
            If System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern = "dd" & MobileTecaV2.M_Principal.DataSep & "MM" & MobileTecaV2.M_Principal.DataSep & "yyyy" Then
                ' The fields are converted to strings before formatting, and a D specifier has no
                ' effect on a String argument, so values come out unpadded. For example, Day 5,
                ' Month 3 and Year 987 give 5/3/987.
                Return String.Format("{0:D4}/{1:D2}/{2:D4}", Day.ToString, Month.ToString, Year.ToString)
            ElseIf System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern = "MM" & MobileTecaV2.M_Principal.DataSep & "dd" & MobileTecaV2.M_Principal.DataSep & "yyyy" Then
                Return String.Format("{0:D4}/{1:D2}/{2:D4}", Month.ToString, Day.ToString, Year.ToString)
            Else
                Return String.Format("{0:D4}/{1:D2}/{2:D4}", Month.ToString, Day.ToString, Year.ToString)
            End If
        End Function
    End Class
    ''' <summary>
    ''' Holds the host window caption being searched for. Load_DTPicker writes it and isDTPicker
    ''' reads it during the tree search, so it always holds the text of the most recent load.
    ''' </summary>
    Private pnlDateTimePickerText As String
    <DllImport("Coredll", EntryPoint:="DestroyWindow", SetLastError:=True)> _
    Public Function DestroyWindow(ByVal hwnd As IntPtr) As Integer
    End Function
    <DllImport("Coredll", EntryPoint:="GetWindowTextW", SetLastError:=True)> _
    Private Function GetWindowText(ByVal hwnd As IntPtr, ByVal lpString As Char(), ByVal cch As Integer) As Integer
    End Function
    <DllImport("Coredll", EntryPoint:="GetWindow", SetLastError:=True)> _
    Private Function GetWindow(ByVal hwnd As IntPtr, ByVal wCmd As Integer) As IntPtr
    End Function
    <DllImport("Coredll", EntryPoint:="FindWindowW", SetLastError:=True)> _
Private Function FindWindow(ByVal lpClassName As Char(), ByVal lpWindowName As Char()) As IntPtr
    End Function
    <DllImport("Coredll", EntryPoint:="SetWindowPos", SetLastError:=True)> _
    Private Function SetWindowPos(ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, _
                                  ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' Three declarations bind SendMessageW with different lParam types, so each call site picks
    ''' the overload that marshals its argument: a text buffer, a plain integer, or a SystemTime
    ''' that the control reads or fills.
    ''' </summary>
    <DllImport("Coredll", EntryPoint:="SendMessageW", SetLastError:=True)> _
    Public Function SendMessageSTR(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Char()) As Integer
    End Function
    <DllImport("Coredll", EntryPoint:="SendMessageW", SetLastError:=True)> _
    Public Function SendMessageLNG(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
    <DllImport("Coredll", EntryPoint:="SendMessageW", SetLastError:=True)> _
    Public Function SendMessageSystemTime(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As SystemTime) As Integer
    End Function
    <DllImport("Coredll", EntryPoint:="CreateWindowExW", SetLastError:=True)> _
    Public Function CreateWindowEx(ByVal dwExStyle As Integer, ByVal lpClassName As Char(), ByVal lpWindowName As Char(), ByVal dwStyle As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, _
                                  ByVal nHeight As Integer, ByVal hWndParent As IntPtr, ByVal hMenu As Integer, ByVal hInstance As Integer, ByVal lpParam As Char()) As IntPtr
    End Function

    ''' <summary>
    ''' Registers common control window classes; a SysDateTimePick32 window can only be created
    ''' after ICC_DATE_CLASSES has been registered.
    ''' </summary>
    <DllImport("Commctrl", EntryPoint:="InitCommonControlsEx", SetLastError:=True)> _
    Public Function InitCommonControlsEx(ByRef init As InitCommonControlsExType) As Boolean
    End Function
    ''' <summary>
    ''' Returns True whenever the send does not throw. The control's reply to DTM_SETFORMATW is
    ''' discarded, so the result does not reflect whether the format was accepted.
    ''' </summary>
    Public Function SetDTP_Format(ByVal DTPr_hWnd As IntPtr, ByVal strFormat As String) As Boolean
        Try
            SendMessageSTR(DTPr_hWnd, DTM_SETFORMATW, 0, CType(strFormat & vbNullChar, Char()))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The text is meaningful only right after a SetLastError call, because the next such call
    ''' overwrites the last-error value. If building the text throws, the function returns Nothing.
    ''' </summary>
    Private Function getAPI_Error() As String
        Try
            getAPI_Error = "Last WinAPI error No. was: " & Marshal.GetLastWin32Error
        Catch ex As System.Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns ToDateString text when a date is read back, an empty string when no date is read, or
    ''' Nothing after an exception has been shown in a message box.
    ''' </summary>
    Public Function getDTP_Time(ByVal DTP_hWnd As IntPtr) As String
        Dim DTSystemTime As SystemTime = New SystemTime
        Try
            ' Depends on the control writing its selection into DTSystemTime; the message's return
            ' value is not inspected.
            Call SendMessageSystemTime(DTP_hWnd, DTM_GETSYSTEMTIME, 0, DTSystemTime)
            ' A new SystemTime starts with every field at zero, so a zero day, month and year mean
            ' the control wrote no date, which DTS_SHOWNONE allows.
            If DTSystemTime.Day.ToString = "0" AndAlso DTSystemTime.Month.ToString = "0" AndAlso DTSystemTime.Year.ToString = "0" Then
                getDTP_Time = ""
            Else
                If DTSystemTime Is Nothing Then
                    Call MsgBox(getAPI_Error, MsgBoxStyle.Critical, "WinAPI Error")
                    getDTP_Time = ""
                Else
                    getDTP_Time = DTSystemTime.ToDateString
                End If
            End If
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical, "Fout")
        Finally
            DTSystemTime = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Copies each Date component through DatePart into SystemTime and sends it with wParam 0,
    ''' which asks the control to show that date as set. MilliSecond stays zero.
    ''' </summary>
    Public Sub DTPicker_SetDate(ByVal DTPr_hWnd As IntPtr, ByVal NewDate As Date)
        Dim DTSystemTime As SystemTime = New SystemTime
        DTSystemTime.Day = UInt16.Parse(DatePart(DateInterval.Day, NewDate).ToString)
        DTSystemTime.Month = UInt16.Parse(DatePart(DateInterval.Month, NewDate).ToString)
        DTSystemTime.Year = UInt16.Parse(DatePart(DateInterval.Year, NewDate).ToString)
        DTSystemTime.Second = UInt16.Parse(DatePart(DateInterval.Second, NewDate).ToString)
        DTSystemTime.Minute = UInt16.Parse(DatePart(DateInterval.Minute, NewDate).ToString)
        DTSystemTime.Hour = UInt16.Parse(DatePart(DateInterval.Hour, NewDate).ToString)
        DTSystemTime.DayOfWeek = UInt16.Parse(DatePart(DateInterval.Weekday, NewDate).ToString)

        Call SendMessageSystemTime(DTPr_hWnd, DTM_SETSYSTEMTIME, 0, DTSystemTime)
    End Sub
    ''' <summary>
    ''' Returns the new picker's handle. It returns IntPtr.Zero after a message box when the host is
    ''' not found, creation fails or an exception occurs. The picker is sized cWidth by cHeight at
    ''' the host's top-left corner.
    ''' </summary>
    Public Function Load_DTPicker(ByVal FormHandle As IntPtr, ByVal pnlDTP_Text As String, ByVal cWidth As Integer, ByVal cHeight As Integer) As IntPtr
        Dim lngResult As Boolean
        Dim InitCommonControls As New InitCommonControlsExType
        Dim NewParent As IntPtr
        Dim NewHandle As IntPtr

        ' Marshal.SizeOf gives 8 bytes for the two 32-bit fields, the size the API expects in
        ' dwSize.
        InitCommonControls.dwSize = Marshal.SizeOf(InitCommonControls)
        InitCommonControls.dwICC = ICC_DATE_CLASSES
        lngResult = InitCommonControlsEx(InitCommonControls)
        ' Must be stored before the search, because isDTPicker compares captions against this
        ' field rather than a parameter.
        pnlDateTimePickerText = pnlDTP_Text
        Try
            Dim lngDTPicker As IntPtr
            ' The search starts at the form's first child, so the form's own caption is never
            ' compared. creeper covers that child's siblings and all their descendants.
            lngDTPicker = GetWindow(FormHandle, GW_CHILD)
            NewParent = creeper(lngDTPicker)
            If IntPtr.Zero.Equals(NewParent) Then
                MsgBox("Can't find parent Form Handle." & "The error no. returned is: " & Marshal.GetLastWin32Error, MsgBoxStyle.Critical, "WinAPI Error")
                Load_DTPicker = IntPtr.Zero
                Exit Function
            End If
            ' Creates a visible, bordered child of the matched window with short-date display.
            ' DTS_SHOWNONE adds a check box so the picker can hold no date, and the window name is
            ' a lone null.
            NewHandle = CreateWindowEx(0, (DATETIMEPICK_CLASS & vbNullChar).ToCharArray, vbNullChar.ToCharArray, WS_VISIBLE Or WS_CHILD Or WS_BORDER Or DTS_SHORTDATEFORMAT Or DTS_SHOWNONE, 0, 0, cWidth, cHeight, NewParent, 0, 0, Nothing)
            If IntPtr.Zero.Equals(NewHandle) Then
                MsgBox("Can't create DTPicker. " & "returned is: " & Marshal.GetLastWin32Error, MsgBoxStyle.Critical, "WinAPI Error")
                Load_DTPicker = IntPtr.Zero
                Exit Function
            End If
            ' If we've successfully created the control Return the new handle
            Load_DTPicker = NewHandle
        Catch ex As System.Exception
            MsgBox(ex.Message)
            Load_DTPicker = IntPtr.Zero
        End Try
    End Function
    ''' <summary>
    ''' Searches depth-first over h, its later siblings and all their descendants for the first
    ''' window with a matching caption, returning its handle or IntPtr.Zero. For each sibling it
    ''' tests the window, then its first child, then recurses into that child. Recursion depth
    ''' follows the depth of the window tree.
    ''' </summary>
    Private Function creeper(ByVal h As IntPtr) As IntPtr
        Dim brother As IntPtr
        Dim NewH As IntPtr
        Do
            'If the control is found return it
            If isDTPicker(h) Then Return h
            brother = GetWindow(h, GW_CHILD)
            If Not IntPtr.Zero.Equals(brother) Then
                If (isDTPicker(brother)) Then Return brother
                NewH = creeper(brother)
            End If
            ' NewH is non-zero only after a recursive search succeeded, which ends the loop with
            ' that handle; otherwise the walk moves to the next sibling.
            If Not IntPtr.Zero.Equals(NewH) Then
                h = NewH
                Exit Do
            End If
            h = GetWindow(h, GW_HWNDNEXT)
        Loop While Not IntPtr.Zero.Equals(h)
        If IntPtr.Zero.Equals(h) Then Return IntPtr.Zero
        Return h
    End Function
    ''' <summary>
    ''' Reads the caption with a 250-character limit into a 251-element buffer and compares the
    ''' buffer, as a string, with pnlDateTimePickerText using culture-sensitive CompareTo. Equality
    ''' marks the window being sought.
    ''' </summary>
    Private Function isDTPicker(ByVal h As IntPtr) As Boolean
        Dim sb As StringBuilder
        Dim lpstr As Char()
        sb = New StringBuilder
        lpstr = New Char(250) {}
        GetWindowText(h, lpstr, 250)
        sb.Append(lpstr)
        If sb.ToString.CompareTo(pnlDateTimePickerText) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
''' <summary>
''' Pairs an integer key in Codigo with text in Descricao. ToString returns Descricao, so controls
''' that display items through ToString show the text while the key stays with the item.
''' </summary>
Public Class C_CombosNumerico

    Private mVarCodigo As Integer
    Private mVarDescricao As String

    Property Codigo() As Integer
        Get
            Return mVarCodigo
        End Get
        Set(ByVal value As Integer)
            mVarCodigo = value
        End Set
    End Property

    Property Descricao() As String
        Get
            Return mVarDescricao

        End Get
        Set(ByVal value As String)
            mVarDescricao = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return mVarDescricao
    End Function

End Class

''' <summary>
''' Same key-and-text pairing, with a String key.
''' </summary>
Public Class C_CombosString

    Private mVarCodigo As String
    Private mVarDescricao As String
    Property Codigo() As String
        Get
            Return mVarCodigo
        End Get
        Set(ByVal value As String)
            mVarCodigo = value
        End Set
    End Property


    Property Descricao() As String
        Get
            Return mVarDescricao

        End Get
        Set(ByVal value As String)
            mVarDescricao = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return mVarDescricao
    End Function

End Class

''' <summary>
''' Same pairing with a Guid key, which is Guid.Empty until it is set.
''' </summary>
Public Class C_CombosGUID

    Private mVarCodigo As Guid
    Private mVarDescricao As String
    Property Codigo() As Guid
        Get
            Return mVarCodigo
        End Get
        Set(ByVal value As Guid)
            mVarCodigo = value
        End Set
    End Property


    Property Descricao() As String
        Get
            Return mVarDescricao

        End Get
        Set(ByVal value As String)
            mVarDescricao = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return mVarDescricao
    End Function

End Class
''' <summary>
''' A Guid-keyed pairing with an extra Opcional string that ToString does not show.
''' </summary>
Public Class C_CombosGUIDOpcional

    Private mVarCodigo As Guid
    Private mVarDescricao As String
    Private mVarOpcional As String

    Property Codigo() As Guid
        Get
            Return mVarCodigo
        End Get
        Set(ByVal value As Guid)
            mVarCodigo = value
        End Set
    End Property


    Property Descricao() As String
        Get
            Return mVarDescricao

        End Get
        Set(ByVal value As String)
            mVarDescricao = value
        End Set
    End Property

    Property Opcional() As String
        Get
            Return mVarOpcional

        End Get
        Set(ByVal value As String)
            mVarOpcional = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return mVarDescricao
    End Function

End Class

''' <summary>
''' The constructor sets text and ID together. ToString returns LstText, so a list shows the text
''' while LstID stays with the item.
''' </summary>
Public Class C_ListBox
    Public LstText As String
    Public LstID As String

    Public Sub New(ByVal pText As String, ByVal pID As String)
        LstText = pText
        LstID = pID
    End Sub

    Public Overrides Function ToString() As String
        Return LstText
    End Function

End Class
