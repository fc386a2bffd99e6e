' Holds a regular expression with a date and a description as three settable strings. It renders
' them as an XML element for storing in a larger document.
Option Explicit On
Option Strict On

Imports System.Xml

Public Class regexItem

    Private cStrDate As String
    Private cStrValue As String
    Private cStrDescription As String

    Public Property [date]() As String
        Get
            Return cStrDate
        End Get
        Set(ByVal iValue As String)
            cStrDate = iValue
        End Set
    End Property

    Public Property value() As String
        Get
            Return cStrValue
        End Get
        Set(ByVal iValue As String)
            cStrValue = iValue
        End Set
    End Property

    Public Property description() As String
        Get
            Return cStrDescription
        End Get
        Set(ByVal iValue As String)
            cStrDescription = iValue
        End Set
    End Property

    Public Sub New(ByVal iDate As String, ByVal iValue As String, ByVal iDescription As String)

        cStrDate = iDate
        cStrValue = iValue
        cStrDescription = iDescription

    End Sub

    ''' <summary>
    ''' Creates the nodes with the given document so they can be inserted into it, but does not
    ''' append the returned element; the caller places it. The element is "regularexpression" with
    ''' children date, value and description, in that order. InnerText escapes any markup characters
    ''' in the strings.
    ''' </summary>
    Public Function toXML(ByVal oDocument As XmlDocument) As XmlNode

        Dim oNDE As XmlNode
        Dim oNDE_date As XmlNode
        Dim oNDE_value As XmlNode
        Dim oNDE_description As XmlNode

        oNDE = oDocument.CreateElement("regularexpression")
        oNDE_date = oDocument.CreateElement("date")
        oNDE_date.InnerText = [date]
        oNDE_value = oDocument.CreateElement("value")
        oNDE_value.InnerText = value
        oNDE_description = oDocument.CreateElement("description")
        oNDE_description.InnerText = description
        oNDE.AppendChild(oNDE_date)
        oNDE.AppendChild(oNDE_value)
        oNDE.AppendChild(oNDE_description)
        Return oNDE

    End Function

End Class
