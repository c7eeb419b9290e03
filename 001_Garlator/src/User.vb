Option Explicit On

Imports System.Security.Permissions
Imports System.Runtime.Serialization.Json
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports garlatorDLL
Imports Microsoft.Win32

''' <summary>
''' Read-only licence record filled once from an XML node; the accessor functions only return the
''' private fields set in the constructor.
''' </summary>
Public Class User
    Public Function licence_number() As Integer
        Return _licence_number
    End Function
    Public Function name() As String
        Return _name
    End Function
    Public Function email() As String
        Return _email
    End Function
    Public Function product() As String
        Return _product
    End Function
    Public Function nid() As String
        Return _nid
    End Function
    Public Function code() As String
        Return _code
    End Function
    Public Function issued() As Date
        Return _issued
    End Function
    Public Function valid_until() As Date
        Return _valid_until
    End Function
    Public Function max_date() As Date
        Return _max_date
    End Function
    Public Function max_version() As String
        Return _max_version
    End Function


    ''' <summary>
    ''' If node is Nothing, every field keeps its default: 0, Nothing, or Date.MinValue.
    ''' </summary>
    Public Sub New(ByVal node As Xml.XmlNode)
        If Not (node Is Nothing) Then
            ' A missing element yields Nothing, which Convert.ToInt16 turns into 0. Text that is
            ' not a number raises FormatException, and values outside -32768 to 32767 raise
            ' OverflowException.
            _licence_number = Convert.ToInt16(getAttribute(node, "licence_number"))
            _name = getAttribute(node, "name")
            _email = getAttribute(node, "email")
            _product = getAttribute(node, "product")
            _nid = getAttribute(node, "nid")
            _code = getAttribute(node, "code")
            ' Each date must match dd-MM-yyyy exactly: two-digit day, two-digit month and
            ' four-digit year joined by hyphens. A missing element passes Nothing and makes
            ' ParseExact throw.
            _issued = Date.ParseExact(getAttribute(node, "issued"), "dd-MM-yyyy", Nothing)
            _valid_until = Date.ParseExact(getAttribute(node, "valid_until"), "dd-MM-yyyy", Nothing)
            _max_date = Date.ParseExact(getAttribute(node, "max_date"), "dd-MM-yyyy", Nothing)
            _max_version = getAttribute(node, "max_version")
        End If
    End Sub

    Private Function getAttribute(ByVal node As Xml.XmlNode, ByVal attributeName As String) As String
        Dim attribute As String = Nothing
        ' The descendant axis finds the first element with this name at any depth under node, not
        ' just among its direct children. InnerText joins all text inside that element, and the
        ' result stays Nothing when no such element exists.
        Dim attributeNode As Xml.XmlNode = node.SelectSingleNode("descendant::" + attributeName)
        If Not attributeNode Is Nothing Then
            attribute = attributeNode.InnerText
        End If
        Return attribute
    End Function

    Private _licence_number As Integer
    Private _name As String
    Private _email As String
    Private _product As String
    Private _nid As String
    Private _code As String
    Private _issued As Date
    Private _valid_until As Date
    Private _max_date As Date
    Private _max_version As String
End Class
