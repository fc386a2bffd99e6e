' Wraps Active Directory lookups for the current domain and for a given LDAP path, and shows any
' failure in a message box instead of throwing. GetDC walks every controller of the current domain
' and returns the last name it saw, or an empty string if none are found or the lookup fails.
' GetDomainInfo runs a subtree search and leaves its output in the public Key and Element fields
' instead of returning it, so callers read those fields after the call.
Imports System
Imports System.Management
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory

Imports Microsoft.Win32

Public Class DomainInfo
    'used to isolate members of a tree, like general, hardware, etc.
    Private m_strRootName As String
    'used to isolate members of a particular tree node, like memory for the hardware tree
    Private m_collCollectionRoot As Collection
    'used by root collection
    Public Coll As Collection
    Public Key As String
    'Element indicates what we've got
    Public Element As Object

    Public Sub New()
        m_strRootName = ""
        m_collCollectionRoot = Nothing
    End Sub

    ''' <summary>
    ''' Nothing compares equal to an empty string in Visual Basic, so a null name is rejected here
    ''' too.
    ''' </summary>
    Public Sub New(ByVal strName As String)
        m_strRootName = strName
        If (m_strRootName = "") Then
            Throw _
                New ApplicationException _
                    ("NetworkBrowser.DomainInfo.New - Error DomainInfo.strRootName cannot be a zero-length string in the parameterized constructor")
        End If
    End Sub


    Public Function GetDC() As String
        Dim dc As String = ""
        Dim objDomain As Domain

        Try
            objDomain = Domain.GetCurrentDomain()
            For Each objController As DomainController In objDomain.FindAllDomainControllers()

                dc = objController.Name
                ' Each controller is disposed as soon as its name is copied, so only the last name
                ' survives the loop.
                objController.Dispose()

            Next objController

        Catch ex As Exception
            MsgBox("Error getting Domain Controller:" & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)

        Finally
            If objDomain IsNot Nothing Then objDomain.Dispose()
            objDomain = Nothing
        End Try
        Return dc

    End Function 'GetDC

    Public Function GetDomainInfo(ByVal ldap As String, ByVal UserN As String, ByVal pwd As String) As Object
        Dim entry As DirectoryEntry
        Dim mySearcher As DirectorySearcher
        Dim mySearchResultColl As SearchResultCollection
        Dim mySearchResult As SearchResult

        Try
            entry = New DirectoryEntry(ldap, UserN, pwd)

            mySearcher = New DirectorySearcher(entry)
            mySearcher.SearchScope = SearchScope.Subtree
            mySearchResultColl = mySearcher.FindAll()

            ' Each value of each result's name property overwrites Key, and Element gets that
            ' result's whole value collection, so after the loop both hold data from the last
            ' result.
            For Each mySearchResult In mySearchResultColl
                For Each oProperty As String In mySearchResult.Properties("name")
                    Key = oProperty
                    Element = mySearchResult.Properties("name")

                Next
            Next

        Catch ex As Exception
            MsgBox("Error searching domain info: " & vbCrLf & ex.ToString, MsgBoxStyle.Exclamation, Application.ProductName)

        Finally
            If mySearchResultColl IsNot Nothing Then mySearchResultColl.Dispose()
            If mySearcher IsNot Nothing Then mySearcher.Dispose()
            mySearcher = Nothing
            If entry IsNot Nothing Then entry.Dispose()
            entry = Nothing

        End Try

    End Function
    'GetDomainInfo

End Class
