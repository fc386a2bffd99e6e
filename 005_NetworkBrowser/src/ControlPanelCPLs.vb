' Declares a five-value status enumeration and an unsigned constant of 2, neither of which carries
' any logic here.
Imports System
Imports System.Management

Imports Microsoft.Win32

Public Class ControlPanelCPLs
    <System.CLSCompliant(False)> Public Enum COMPONENT_STATUS
        ENABLED
        DISABLED
        CHECKED
        UNCHECKED
        UNKNOWN
    End Enum

    <System.CLSCompliant(False)> Public Const FULL_COMPONENT As UInteger = 2
End Class
