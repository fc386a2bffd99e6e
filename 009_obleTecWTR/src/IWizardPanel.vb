' Defines the contract for a wizard step panel, which is a Form passed as the sender of every
' event. The panel raises events to have its handlers enable or disable navigation buttons, log a
' message, or read and write a value stored under a step number and key, and it exposes lifecycle
' methods for its caller to invoke.
Option Strict Off
Option Explicit On
Imports System
Imports System.Collections
Imports System.Windows.Forms

Public Interface IWizardPanel

    Delegate Sub enableButtonEventHandler(ByVal oSender As Form, ByVal oButton As stepButton)

    Event enableButton As enableButtonEventHandler

    Delegate Sub disableButtonEventHandler(ByVal oSender As Form, ByVal oButton As stepButton)

    Event disableButton As disableButtonEventHandler

    Delegate Sub logEventHandler(ByVal oSender As Form, ByVal oMessage As logMessage)

    Event log As logEventHandler

    ''' <summary>
    ''' oValue is passed ByRef so that a handler can fill in the requested value, which the raising
    ''' panel then reads after the event returns.
    ''' </summary>
    Delegate Sub getPropertyEventHandler(ByVal oSender As Form, ByVal oStepNumber As Integer, ByVal oKey As String, ByRef oValue As Object)

    Event getProperty As getPropertyEventHandler

    Delegate Sub setPropertyEventHandler(ByVal oSender As Form, ByVal oStepNumber As Integer, ByVal oKey As String, ByVal oValue As Object)

    Event setProperty As setPropertyEventHandler

    ''' <summary>
    ''' Each button value is a distinct bit (1, 2, 4).
    ''' </summary>
    Enum stepButton
        back = 1
        [next] = 2
        cancel = 4
    End Enum

    Property properties() As Hashtable

    Sub panelSetup()

    Sub panelSelected()

    Sub nextClicked()

    Sub parentCalledHide()

    Sub panelClosing()

End Interface
