Option Strict On
Option Explicit On 
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

''' <summary>
''' Every caller in the stack must hold full trust to use this class.
''' </summary>
<PermissionSetAttribute(SecurityAction.Demand, Name:="FullTrust")> _
Public Class ListViewEX
    Inherits System.Windows.Forms.ListView
#Region "Constant, Variable and Properties defined by Developer regarding delegation of ListView"

    Public FullUpdate As Boolean = False
    Public Msg As Boolean = False


#End Region

    Private Const WM_NULL As Integer = 0
    Private Const WM_ERASEBKGND As Integer = &H14
    Private Const WM_VSCROLL As Integer = &H115 '277

    ''' <summary>
    ''' LVM_ codes are offsets from this base; LVM_SETCOLUMNWIDTH below is &amp;H1000 + 30 =
    ''' &amp;H101E (4126).
    ''' </summary>
    Private Const LVM_FIRST As Integer = &H1000

    ''' <summary>
    ''' HDN_ codes are negative notification codes counted down from HDN_FIRST; HDN_ITEMCHANGING
    ''' equals HDN_FIRST itself, -300.
    ''' </summary>
    Public Const HDN_FIRST As Long = -300

    'Recieve an HDN_ITEMCLICK message from the header of the control.
    Public Const HDN_ITEMCLICK As Long = -302

    'Recieve an HDN_DIVIDERDBLCLICK message from the header.
    Public Const HDN_DIVIDERDBLCLICK As Long = -305

    'Recieve an HDN_BEGINTRACK message.
    Public Const HDN_BEGINTRACK As Long = -306

    'Recieve an HDN_ENDTRACK message.
    Public Const HDN_ENDTRACK As Long = -307

    'Recieve an HDN_TRACK message.
    Public Const HDN_TRACK As Long = -308

    'Recieve an HDN_GETDISPINFO message.
    Public Const HDN_GETDISPINFO As Long = -309

    'Recieve an HDN_BEGINDRAG message.
    Public Const HDN_BEGINDRAG As Long = -310

    'Recieve an HDN_ENDDRAG message.
    Public Const HDN_ENDDRAG As Long = -311

    'Recieve an HDN_ITEMCHANGING message.
    Public Const HDN_ITEMCHANGING As Long = HDN_FIRST

    'Recieve an HDN_ITEMDBLCLICK message from the header control.
    Public Const HDN_ITEMDBLCLICK As Long = -303

    ' Constant declaration for the ColumnWidth
    Const LVM_SETCOLUMNWIDTH As Int32 = LVM_FIRST + 30

    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Take the focus when the control is scrolled vertically.
        If m.Msg() = WM_VSCROLL Then
            ' Focus is taken before the base handler processes the scroll, so keyboard and wheel
            ' input go to the list afterwards.
            Me.Focus()
        End If

        If m.Msg() = HDN_BEGINTRACK Then
            Console.WriteLine(m.ToString)
        End If

        ' In all cases, call MyBase.WndProc(m).
        MyBase.WndProc(m)

    End Sub

End Class
