Imports System.Diagnostics
Imports System.Security.Permissions
Imports Office = Microsoft.Office.Core
Imports garlatorDLL

''' <summary>
''' Startup and Shutdown manage shared state: the add-in instance, the ribbon and one
''' garlatorDLL.PPTAddin whose modality event this class handles.
''' </summary>
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class ThisAddIn

    ''' <summary>
    ''' Set only by garlator_modality; True means the garlatorDLL component has reported a modal
    ''' state.
    ''' </summary>
    Public Shared modalityIsOn As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so garlator_modality can handle its modality event; Shared, so at most
    ''' one PPTAddin is held for the whole add-in.
    ''' </summary>
    Public Shared WithEvents garlator As garlatorDLL.PPTAddin
    Public Shared instance As ThisAddIn
    Public Shared ribbon As Ribbon

    ''' <summary>
    ''' The order matters: a logging file is set up first so later steps can log, the ribbon is
    ''' reused if it already exists, and any leftover garlatorDLL processes are ended before a new
    ''' PPTAddin is given the PowerPoint Application.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        initDebugFile("", 0)
        instance = Me
        ' CreateRibbonObjects can run before Startup and may already have created the ribbon, so
        ' this check keeps a single Ribbon instance.
        If ribbon Is Nothing Then
            add2LogFile("NET add-in", "ThisAddIn_Startup", "New Ribbon...")
            ribbon = New Ribbon()
        End If
        If garlator Is Nothing Then
            Try
                add2LogFile("NET add-in", "ThisAddIn_Startup", "KillGarlator...")
                ' Ends every running process named garlatorDLL, so the new PPTAddin does not start
                ' alongside a leftover one.
                KillGarlator()


                add2LogFile("NET add-in", "ThisAddIn_Startup", "New garlatorDLL.PPTAddin...")
                garlator = New garlatorDLL.PPTAddin()
                add2LogFile("NET add-in", "ThisAddIn_Startup", "InitHandler...")
                garlator.InitHandler(Application, "")
            Catch ex As Exception
                add2LogFile("NET add-in", "ThisAddIn_Startup", ex.ToString())
            End Try
        End If

    End Sub

    ''' <summary>
    ''' UnInitHandler is called only if a PPTAddin exists; the shared fields are then cleared so a
    ''' later Startup builds everything again.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        If Not (garlator Is Nothing) Then
            garlator.UnInitHandler()
        End If
        garlator = Nothing

        ribbon = Nothing
        instance = Nothing
    End Sub

    ''' <summary>
    ''' Returns a one-element array holding the shared ribbon, which is created here if Startup has
    ''' not made it yet.
    ''' </summary>
    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.IRibbonExtension()
        Dim ribbons(0) As Microsoft.Office.Tools.Ribbon.IRibbonExtension
        If ribbon Is Nothing Then
            ribbon = New Ribbon()
        End If
        ribbons(0) = ribbon
        Return ribbons
    End Function

    Private Shared Sub KillGarlator()
        Dim app_arr() As Process = Process.GetProcessesByName("garlatorDLL")
        For i As Integer = 0 To app_arr.Length - 1
            app_arr(i).Kill()
        Next
    End Sub

    Public Shared Sub ActivateGarlator()
        Dim app_arr() As Process = Process.GetProcessesByName("garlatorDLL")
        ' If several garlatorDLL processes are running, only the first one returned is brought to
        ' the front; if none is running, nothing happens.
        If app_arr.Length > 0 Then
            Dim ProcessId As Integer = app_arr(0).Id
            AppActivate(ProcessId)
        End If
    End Sub

    Private Sub Application_WindowActivate(Pres As PowerPoint.Presentation, Wn As PowerPoint.DocumentWindow) Handles Application.WindowActivate
        'Wn.Caption returns the window caption
        If Not ribbon Is Nothing Then
            ribbon.PPWindowActivate()
        End If
    End Sub

    Private Sub Application_WindowSelectionChange(Sel As PowerPoint.Selection) Handles Application.WindowSelectionChange
        Dim SlideId As Integer
        ' When the selection has no slide range, the read fails, the error is skipped, and SlideId
        ' keeps its default 0, which is still passed to the ribbon.
        On Error Resume Next
        SlideId = Sel.SlideRange.SlideID
        If Not ribbon Is Nothing Then
            ribbon.PPWindowSelectionChange(SlideId)
        End If
    End Sub

    ''' <summary>
    ''' True brings the garlatorDLL process to the front; False hands focus back through
    ''' Modality.ActivatePP.
    ''' </summary>
    Private Shared Sub garlator_modality(ByVal value As Boolean) Handles garlator.modality
        modalityIsOn = value
        If value Then
            ActivateGarlator()
        Else
            Modality.ActivatePP()
        End If
    End Sub
End Class
