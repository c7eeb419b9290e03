Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO
Module modDebug
    'parametres issus de la base de registre.
    ' globals:

    Private Const APP_NAME As String = "VideiLive"

    Public debugMode As Boolean = True
    Public glngDebugLevel As Integer
    Private mstrLogFile As String

    Private Function getMyDocumentsFolder() As String
        getMyDocumentsFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
    End Function

    ''' <summary>
    ''' Tries log paths in steps. It starts with garlator\garlator.log under the registry or My
    ''' Documents folder. Next is garlator.log directly in the registry folder, then in My Documents.
    ''' After a third failure debug mode is turned off.
    ''' </summary>
    Public Sub initDebugFile(Optional ByVal ndf As Object = "", Optional ByVal iStep As Object = 0)
        Dim s As String = ".NET " & My.Application.Info.AssemblyName & " version " & My.Application.Info.Version.ToString & ", start " & Now
        Dim [iF] As StreamWriter
        If debugMode Then
            glngDebugLevel = 3
            If ndf = "" Then
                ndf = GetSetting(APP_NAME, "Settings", "sp_myDocumentsFolder", getMyDocumentsFolder) & "\garlator\garlator.log"
            End If
            ' Only the file writes below move on to the next step.
            On Error GoTo step2
            [iF] = New StreamWriter(CType(ndf, String), True)
            [iF].WriteLine("")
            [iF].WriteLine("")
            [iF].WriteLine(s)
            [iF].Close()
        End If

        ' Only the innermost call reaches this line. Callers that retried leave through Resume
        ' exitSub.
        mstrLogFile = CType(ndf, String)
exitSub:
        Exit Sub
step2:
        Select Case iStep
            Case 0
                ' The registry value only gets garlator.log appended, so it must end in a
                ' separator. If it is empty, ndf stays empty and the next call rebuilds the
                ' default path.
                ndf = GetSetting(APP_NAME, "Settings", "sp_myDocumentsFolder", getMyDocumentsFolder & "\")
                'debugvorbereitung ist in registry , arbeite dort weiter 
                If ndf > "" Then
                    ndf = ndf & "garlator.log"
                End If
            Case 1
                ndf = getMyDocumentsFolder & "\"
                'debugvorbereitung ist in default , arbeite dort weiter 
                If ndf > "" Then
                    ndf = ndf & "garlator.log"
                End If
            Case 2
                debugMode = False
        End Select
        iStep = iStep + 1
        initDebugFile(ndf, iStep)
        ' Written after the retry, so it lands in whichever file that retry settled on.
        errHandler(Err, "initDebugFile")
        Resume exitSub
    End Sub

    Public Sub errHandler(ByVal oErr As ErrObject, ByVal sSection As String)
        add2DebugFile(sSection, "ERROR #" & CType(oErr.Number, String) & ": " & oErr.Description, "Source: " & oErr.Source)
    End Sub

    Private Sub add2DebugFile(ByVal Section As String, ByVal s1 As String, ByVal s2 As String, Optional ByVal nDebugLevel As Long = 2)
        ' A missing or unwritable log never raises an error to the caller.
        On Error Resume Next
        Dim [iF] As StreamWriter
        [iF] = New StreamWriter(mstrLogFile, True)

        Dim s As String = "[" & Section & "] " & s1 & " " & s2
        [iF].WriteLine(s)
        [iF].Close()
    End Sub


	''' <summary>
	''' The first message follows the section, and each later one gets ", " in front. ("s", "a",
	''' "b") gives "[s] a , b". An empty list writes an empty message.
	''' </summary>
	Public Sub add2LogFile(ByVal pstrSection As String, ByVal ParamArray pavarMsg() As String)
		Dim lngRun As Long
		Dim s1 As String = ""
		Dim s2 As String = ""
		For lngRun = LBound(pavarMsg) To UBound(pavarMsg)
			If lngRun = LBound(pavarMsg) Then
				s1 = pavarMsg(CType(lngRun, Integer))
			Else
				s2 = s2 & ", " & pavarMsg(CType(lngRun, Integer))
			End If
		Next

		add2DebugFile(pstrSection, s1, s2)
	End Sub

End Module
