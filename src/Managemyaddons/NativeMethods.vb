' Declares message codes, flag values and SendMessage overloads into User32, plus the sequential
' structures those overloads pass by reference. The overloads differ only in the type of lParam,
' so the argument type at the call site decides how it is marshaled: as a number, as a pointer, or
' as the address of a structure copy.
#Region " Imports "

Imports System.runtime.InteropServices

#End Region

Module NativeMethods

#Region " P/Invoke "

    ''' <summary>
    ''' The hexadecimal message codes after MessageBase equal it plus a small offset; for example,
    ''' GetItemCount is &amp;H1000 + &amp;H44.
    ''' </summary>
    Friend Const MessageBase As Integer = &H1000
    Friend Const SetRedraw As Integer = &H102B
    Friend Const GetItemCount As Integer = &H1044
    Friend Const SetItemState As Integer = &H1026
    Friend Const SetColumnWidth As Integer = &H109D
    Friend Const GetColumnCount As Integer = &H1091
    Friend Const InsertColumn As Integer = &H10A0
    Friend Const GetItemText As Integer = &H1006
    Friend Const GetHeaderItem As Integer = &H108C
    Friend Const GetHeader As Integer = &H101F
    Friend Const SetColumn As Integer = &H101A
    Friend Const SetItemImage As Integer = &H1036
    Friend Const WmPaint As Integer = 15
    Friend Const WmNotify As Integer = 78
    Friend Const ColorFlagA As Integer = 1024
    Friend Const StyleFlagB As Integer = 8192
    Friend Const SendFlagC As Integer = 8270
    Friend Const InvalidIndex As Integer = -12
    Friend Const FlagNone As Integer = 0
    Friend Const ResultOk As Integer = 0
    Friend Const StyleBorder As Integer = 16
    Friend Const StateOne As Integer = 1
    Friend Const StateFour As Integer = 4
    Friend Const ExtendedFlag As Integer = 256
    Friend Const StateEight As Integer = 8
    Friend Const StateTwo As Integer = 2
    Friend Const FlagSingle As Integer = 1
    Friend Const FlagQuad As Integer = 4
    ''' <summary>
    ''' Several names share a value, such as the zero-valued ones, and FormatString with HugeFlagAlt
    ''' at 16384. They are separate constants, so changing one leaves the others as they are.
    ''' </summary>
    Friend Const ZeroValue As Integer = 0
    Friend Const FlagDouble As Integer = 2
    Friend Const FlagSixteen As Integer = 16
    Friend Const ZeroCode As Integer = 0
    Friend Const HeaderSetImageList As Integer = 4616
    Friend Const OneValue As Integer = 1
    Friend Const SixteenValue As Integer = 16
    Friend Const FormatImage As Integer = 2048
    Friend Const LargeFlag As Integer = 4096
    Friend Const FormatString As Integer = 16384
    Friend Const HugeFlagAlt As Integer = 16384
    Friend Const ZeroState As Integer = 0
    Friend Const OneState As Integer = 1
    Friend Const TwoState As Integer = 2
    Friend Const FourState As Integer = 4
    Friend Const SixteenState As Integer = 16
    Friend Const ThirtyTwoState As Integer = 32
    Friend Const MinusOne As Integer = -1

    Friend Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr

    Friend Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' ByRef passes the address of a marshaled copy, and whatever the native side writes is copied
    ''' back into the caller's variable.
    ''' </summary>
    Friend Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As NativeColumnInfo) As IntPtr

    ''' <summary>
    ''' These two overloads return Boolean, so any nonzero result becomes True.
    ''' </summary>
    Friend Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As NativeNotifyHeader) As Boolean

    Friend Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As NativeItemInfo) As Boolean

    ''' <summary>
    ''' Sequential layout keeps fields in declared order, so reordering or inserting a field shifts
    ''' every later offset the native side reads.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Friend Structure NativeItemInfo
        Friend Mask, ItemIndex, SubItemIndex, State, StateMask As Integer
        ''' <summary>
        ''' Marshaled as a pointer to a UTF-16 string, while the other string fields use default
        ''' string marshaling.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Friend Text As String
        Friend Reserved As String
        Friend ImageIndex As Integer, Param As Integer, Indent As Integer, GroupId As Integer, Columns As Integer, ColumnCount As Integer
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Friend Structure NativeNotifyHeader
        Friend Code As Integer, Handle As IntPtr, Text As String, Extra, Width, Height As Integer
    End Structure

    ''' <summary>
    ''' With Pack:=8, Text follows the three Integers (12 bytes). It sits at offset 16 on 64-bit
    ''' after 4 bytes of padding, and at offset 12 on 32-bit.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=8)> _
    Friend Structure NativeColumnInfo
        Public Mask, Format, Width As Integer
        ''' <summary>
        ''' An IntPtr passes through unchanged, so the caller must allocate the text buffer, keep it
        ''' valid during the call and free it afterwards.
        ''' </summary>
        Public Text As IntPtr
        Public TextMax, SubItem As Integer
        Public ImageIndex, Order As Integer
    End Structure

#End Region

End Module
