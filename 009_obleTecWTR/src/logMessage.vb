' Holds one immutable log entry: its severity, text, a verbosity level and, optionally, the
' exception behind it. All are set in a constructor and read through read-only properties.
Option Explicit On
Option Strict On

Public Class logMessage

    Enum messageType As Integer
        Notification = 0
        Warning = 1
        [Error] = 2
    End Enum

    Private cMTeType As messageType
    Public ReadOnly Property type() As messageType
        Get
            Return cMTeType
        End Get
    End Property

    Private cStrText As String
    Public ReadOnly Property text() As String
        Get
            Return cStrText
        End Get
    End Property

    ''' <summary>
    ''' The verbosity level is stored as given; no range is checked here.
    ''' </summary>
    Private cIntVerbLevel As Integer
    Public ReadOnly Property verbLevel() As Integer
        Get
            Return cIntVerbLevel
        End Get
    End Property

    Private cExcInnerException As Exception
    Public ReadOnly Property innerException() As Exception
        Get
            Return cExcInnerException
        End Get
    End Property

    Public Sub New(ByVal iType As messageType, ByVal iText As String, ByVal iVerbLevel As Integer)

        cMTeType = iType
        cStrText = iText
        cIntVerbLevel = iVerbLevel

    End Sub

    ''' <summary>
    ''' Same as the three-argument form plus the exception; with the other constructor,
    ''' innerException stays Nothing.
    ''' </summary>
    Public Sub New(ByVal iType As messageType, ByVal iText As String, ByVal iVerbLevel As Integer, ByVal iInnerException As Exception)

        cMTeType = iType
        cStrText = iText
        cIntVerbLevel = iVerbLevel
        cExcInnerException = iInnerException

    End Sub

End Class
