''' <summary>
''' Keeps one xpBalloonTip per control of a form and gathers their events in one place.
''' addBalloonTip creates a tip, wires its show, pop and link-click events to the handlers here, and
''' stores it in an xpBalloonTip_HashTable keyed by the control itself. A toolTipParentMessages
''' watcher on the form handles clean-up: its hide event hides every stored tip and then raises
''' parentCalledHide, and its dispose event disposes them all. Show and pop play a sound from an
''' embedded resource before passing the event on.
''' </summary>
Public Class xpBalloonTipManager
    Implements IDisposable

#Region "Events"
    Public Event tipShow(ByVal iParent As Control)
    Public Event tipPop(ByVal iParent As Control)
    Public Event tipLinkClick(ByVal iParent As Control)
    Public Event parentCalledHide()
#End Region

#Region "Object Members"
    Private cFrmParent As Form
    Private WithEvents cTPMParentMesssages As toolTipParentMessages
    Private cBTHBalloonTips As New xpBalloonTip_HashTable
#End Region

#Region "Properties"
    Public ReadOnly Property parentForm() As Form
        Get
            Return cFrmParent
        End Get
    End Property
    Public ReadOnly Property balloonTips() As xpBalloonTip_HashTable
        Get
            Return cBTHBalloonTips
        End Get
    End Property
#End Region

#Region "Methods"
    Public Sub New(ByVal iParentForm As Form)
        cFrmParent = iParentForm

        cTPMParentMesssages = New toolTipParentMessages(cFrmParent)

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Each tip's Dispose only hides it. The table is cleared after the loop rather than during
        ' it, because changing a Hashtable while enumerating its keys throws.
        For Each iKey As Object In balloonTips.keys

            balloonTips.item(iKey).Dispose()

        Next

        cBTHBalloonTips.clear()

    End Sub
    Public Sub addBalloonTip(ByVal iControl As Control)

        ' The control is both the tip's parent and its key. Hashtable.Add throws ArgumentException
        ' if the same control is added twice, so there is at most one tip per control.
        Dim iBTHTip As New xpBalloonTip(iControl)

        With iBTHTip
            AddHandler .tipShow, AddressOf pBTpCurTip_tipShow
            AddHandler .tipPop, AddressOf pBTpCurTip_tipPop
            AddHandler .tipLinkClick, AddressOf pBTpCurTip_linkClick
        End With

        cBTHBalloonTips.add(iControl, iBTHTip)

    End Sub
    Public Sub hideAllTips()

        For Each iKey As Object In balloonTips.keys

            balloonTips.item(iKey).Hide()

        Next

    End Sub
#End Region

#Region "Event Handlers"
    Private Sub cTPMParentMesssages_hide() Handles cTPMParentMesssages.hide

        ' Tips are hidden before parentCalledHide is raised, so listeners find them already
        ' closed.
        hideAllTips()

        RaiseEvent parentCalledHide()

    End Sub
    Private Sub cTPMParentMesssages_dispose() Handles cTPMParentMesssages.dispose

        Dispose()

    End Sub
    Private Sub pBTpCurTip_tipShow(ByVal iParent As Control)

        globals.gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.Windows XP Balloon.wav"))

        RaiseEvent tipShow(iParent)

    End Sub
    Private Sub pBTpCurTip_tipPop(ByVal iParent As Control)

        globals.gWPrPlayer.fromBuffer(IOUtility.getBufferFromResource("obleTec.WTR.windows xp pop-up blocked.wav"))

        RaiseEvent tipPop(iParent)

    End Sub
    Private Sub pBTpCurTip_linkClick(ByVal iParent As Control)

        RaiseEvent tipLinkClick(iParent)

    End Sub
#End Region

End Class

''' <summary>
''' Typed wrapper over a Hashtable from a key object to its xpBalloonTip. item returns Nothing for a
''' missing key, and its setter adds or replaces, while add rejects a key already present.
''' </summary>
Public Class xpBalloonTip_HashTable
    Private cHteObjects As New Hashtable

    Default Public Property item(ByVal iKey As Object) As xpBalloonTip
        Get
            Return cHteObjects.Item(iKey)
        End Get
        Set(ByVal Value As xpBalloonTip)
            cHteObjects.Item(iKey) = Value
        End Set
    End Property
    Public Overloads ReadOnly Property keys() As ICollection
        Get
            Return cHteObjects.Keys
        End Get
    End Property
    Public Overloads ReadOnly Property values() As ICollection
        Get
            Return cHteObjects.Values
        End Get
    End Property

    Public Overloads Sub add(ByVal iKey As Object, ByVal iTip As xpBalloonTip)
        cHteObjects.Add(iKey, iTip)
    End Sub
    Public Overloads Function contains(ByVal iKey As Object) As Boolean
        Return cHteObjects.Contains(iKey)
    End Function
    Public Overloads Sub remove(ByVal iKey As Object)
        cHteObjects.Remove(iKey)
    End Sub
    Public Overloads Sub clear()
        cHteObjects.Clear()
    End Sub
End Class
