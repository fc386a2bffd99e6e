' Listens to the window messages of a parent control to follow a tooltip shown over it. Once the
' parent's handle exists, the class attaches to it as a NativeWindow. It turns close, move,
' mouse-press and tooltip notification messages into events, then passes every message on to
' default handling.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Security.Permissions

Public Class toolTipParentMessages
    Inherits System.Windows.Forms.NativeWindow

    Public Structure NMHDR
        Public hwndFrom As IntPtr
        Public idfrom As IntPtr
        Public code As Integer
    End Structure

    Private Const WM_CLOSE As Integer = &H10
    Private Const WM_DESTROY As Integer = 2
    Private Const WM_MOVE As Integer = 3
    Private Const WM_NOTIFY As Integer = &H4E
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_MBUTTONDOWN As Integer = &H207
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_MBUTTONUP As Integer = &H208
    Private Const WM_RBUTTONUP As Integer = &H205
    Private Const WM_LBUTTONDBLCLK As Integer = &H203
    Private Const WM_MBUTTONDBLCLK As Integer = &H209
    Private Const WM_RBUTTONDBLCLK As Integer = &H206

    Private Const TTN_FIRST As Integer = -520
    ''' <summary>
    ''' Tooltip codes count down from TTN_FIRST: TTN_SHOW is -521, TTN_POP is -522 and TTN_LINKCLICK
    ''' is -523.
    ''' </summary>
    Private Const TTN_POP As Integer = TTN_FIRST - 2
    Private Const TTN_SHOW As Integer = TTN_FIRST - 1
    Private Const TTN_LINKCLICK As Integer = TTN_FIRST - 3

    Private cCtlParent As Control

#Region "Public Events"

    Public Event show()
    Public Event pop()
    Public Event linkClick()
    Public Event hide()
    Public Event dispose()
#End Region

    Public Sub New(ByVal iParent As Control)

        cCtlParent = iParent
        ' The handle is attached only when HandleCreated fires. A parent whose handle already
        ' exists when this object is made is not watched until its handle is created again.
        AddHandler iParent.HandleCreated, AddressOf Me.OnHandleCreated

    End Sub

    Private Sub OnHandleCreated(ByVal sender As Object, ByVal e As EventArgs)

        ' Window is created, obtain handle
        MyBase.AssignHandle(DirectCast(sender, Control).Handle)

    End Sub

    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg

            Case WM_DESTROY, WM_CLOSE
                RaiseEvent dispose()

            Case WM_MOVE
                RaiseEvent hide()

            Case WM_LBUTTONDOWN, WM_MBUTTONDOWN, WM_RBUTTONDOWN, _
                 WM_LBUTTONDBLCLK, WM_MBUTTONDBLCLK, WM_RBUTTONDBLCLK
                RaiseEvent hide()

            Case WM_LBUTTONUP, WM_MBUTTONUP, WM_RBUTTONUP
                ' Can do nothing here, captured inside NOTIFY message

            Case WM_NOTIFY
                ' Either POP or SHOW or LINKCLICK
                Dim oNMHDR As NMHDR
                ' GetLParam copies the notification header from lParam into the structure, whose
                ' field order matches the Win32 NMHDR layout.
                oNMHDR = DirectCast(m.GetLParam(GetType(NMHDR)), NMHDR)
                Select Case oNMHDR.code
                    Case TTN_POP
                        RaiseEvent pop()
                    Case TTN_SHOW
                        RaiseEvent show()
                    Case TTN_LINKCLICK
                        RaiseEvent linkClick()
                End Select

        End Select
        ' Events are raised before this call, so handlers run before the default processing of the
        ' message; skipping it would swallow every message.
        MyBase.WndProc(m)

    End Sub

End Class
