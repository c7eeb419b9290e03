' Registers COM objects in the system Running Object Table under item monikers and finds them
' again, so that separate processes can reach the same live object. AddToROT returns a cookie that
' RemoveFromROT needs to revoke the entry. Lookups compare moniker display names against the
' "!{...}" form that AddToROT builds. Each method fetches the table afresh rather than keeping it
' between calls.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

<ComVisible(True), _
 ClassInterface(ClassInterfaceType.None)> _
Public Class ROTHook
    Implements IROTHook

    ''' <summary>
    ''' Passed to Register so the table holds the object alive until its entry is revoked.
    ''' </summary>
    Private Const ROTFLAGS_REGISTRATIONKEEPSALIVE As Integer = 1
    Private Const ROTFLAGS_ALLOWANYCLIENT As Integer = 2

    <DllImport("ole32.dll", EntryPoint:="GetRunningObjectTable", ExactSpelling:=True, PreserveSig:=False)> _
    Private Shared Function GetRunningObjectTable(ByVal reserved As Integer) As IRunningObjectTable
    End Function

    <DllImport("ole32.dll", EntryPoint:="CreateItemMoniker", ExactSpelling:=True, CharSet:=CharSet.Unicode, PreserveSig:=False)> _
    Private Shared Function CreateItemMoniker(ByVal lpszDelim As String, _
        ByVal lpszItem As String) As IMoniker
    End Function

    <DllImport("ole32.dll", EntryPoint:="CreateBindCtx", ExactSpelling:=True, PreserveSig:=False)> _
    Private Shared Function CreateBindCtx(ByVal reserved As Integer) As IBindCtx
    End Function



    Public Function AddToROT(ByVal obj As Object, _
                                   ByVal classID As String) As Integer

        Dim result As Integer

        Dim pmk As IMoniker

        Dim pROT As IRunningObjectTable = Nothing
        pmk = Nothing

        Try
            ' call api
            pROT = GetRunningObjectTable(0)
            Dim rotItem As String
            ' With classID "videorecord.Connector" the display name becomes
            ' "!{videorecord.Connector}", with "!" as the delimiter.
            rotItem = "{" + classID + "}"

            pmk = CreateItemMoniker("!", rotItem)

            ' The returned cookie is the only handle for revoking this entry later.
            result = pROT.Register(ROTFLAGS_REGISTRATIONKEEPSALIVE, obj, pmk)
        Catch e As Exception
            Throw e
        Finally
            If Not pmk Is Nothing Then
                Try
                    ' Loops until the wrapper's count reaches zero, fully releasing it; errors
                    ' during release are swallowed so they cannot replace the registration result.
                    While Marshal.ReleaseComObject(pmk) > 0 : End While
                Catch ex As Exception
                End Try
            End If

            If Not pROT Is Nothing Then
                Try
                    While Marshal.ReleaseComObject(pROT) > 0 : End While
                Catch ex As Exception
                End Try
            End If
        End Try

        Return result
    End Function

    Public Function GetObjectByClassName(ByVal objClassName As String) As Object
        ' Unlike the class ID form, no braces are added, so the name must already include them if
        ' the entry has them.
        Return Me.GetActiveObject("!" + objClassName)
    End Function

    Public Function GetObjectByClassID(ByVal objClassID As String) As Object _
                                    Implements IROTHook.GetObjectByClassID
        Return Me.GetActiveObject("!{" + objClassID + "}")
    End Function


    Public Function GetActiveObject(ByVal objName As String) As Object

        Dim obj As Object = Nothing

        Try
            Dim eMk As IEnumMoniker = Nothing
            Dim oMk As IMoniker() = New IMoniker(1) {}

            ' call api
            Dim pROT As IRunningObjectTable = GetRunningObjectTable(0)

            ' get enumerator
            pROT.EnumRunning(eMk)
            eMk.Reset()

            Dim pIBC As IBindCtx

            'loop through objects
            While eMk.Next(1, oMk, IntPtr.Zero) = 0

                ' create a bind context
                pIBC = CreateBindCtx(0)

                Dim strObjectName As String = ""
                oMk(0).GetDisplayName(pIBC, Nothing, strObjectName)

                ' match uppercase to make it case insentive
                strObjectName = strObjectName.ToUpper()
                ' Case-insensitive prefix match: the first entry in enumeration order whose
                ' display name starts with objName is returned.
                If strObjectName.StartsWith(objName.ToUpper()) Then
                    ' found a match
                    Dim objTempObject As Object = Nothing
                    pROT.GetObject(oMk(0), objTempObject)
                    obj = objTempObject
                    Return obj
                End If
            End While


            ' Nothing when no entry matches.
            Return obj
        Catch e As Exception
            Throw e
        End Try
    End Function

    Public Sub RemoveFromROT(ByVal myCookie As Integer)
        Dim pROT As IRunningObjectTable = Nothing

        ' A zero cookie means nothing was registered, so there is nothing to revoke.
        If 0 = myCookie Then
            Return
        End If

        Try
            pROT = GetRunningObjectTable(0)

            pROT.Revoke(myCookie)

            ' The cookie is passed by value, so only this local copy is cleared.
            myCookie = 0
        Catch e As Exception
            Throw e
        Finally
            If Not pROT Is Nothing Then
                While Marshal.ReleaseComObject(pROT) > 0 : End While
            End If
        End Try
    End Sub
End Class
