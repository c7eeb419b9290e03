' Stand-in for the Garlator engine (garlatorDLL.PPTAddin): each member the add-in calls prints its
' name and arguments. Members that show the engine's own windows raise modality True before and
' False after, as a modal window would. It holds no licence.
Imports System.Collections.Generic
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Namespace garlatorDLL

    Public Class PPTAddin
        Public Event modality(value As Boolean)

        Private application As PowerPoint.Application
        Private ReadOnly recordedSlides As New HashSet(Of Integer)

        Private Shared Sub Called(member As String, ParamArray args As Object())
            Console.WriteLine("engine: " & member & "(" & String.Join(", ", args) & ")")
        End Sub

        Private Sub ShowWindow(member As String, ParamArray args As Object())
            RaiseEvent modality(True)
            Called(member, args)
            RaiseEvent modality(False)
        End Sub

        ''' <summary>The slide selected in PowerPoint's window, 0 when none is.</summary>
        Private Function SelectedSlide() As Integer
            Dim selection = application.ActiveWindow.Selection
            Return If(selection Is Nothing, 0, selection.SlideRange.SlideID)
        End Function

        Public Sub InitHandler(application As PowerPoint.Application, options As String)
            Me.application = application
            Called("InitHandler", options)
        End Sub

        Public Sub UnInitHandler()
            Called("UnInitHandler")
        End Sub

        Public Function GetString(id As Integer) As String
            Called("GetString", id)
            Return "Text " & id & " label"
        End Function

        Public Sub SetGarlatorMode(mode As Integer)
            Called("SetGarlatorMode", mode)
        End Sub

        Public Function CurrentLicenceCode() As String
            Called("CurrentLicenceCode")
            Return Nothing
        End Function

        Public Sub PublishGarlatorLigthEx(kind As Integer)
            Called("PublishGarlatorLigthEx", kind)
        End Sub

        Public Sub ImportGlobalMedia()
            ShowWindow("ImportGlobalMedia")
        End Sub

        Public Sub ShowAbout()
            ShowWindow("ShowAbout")
        End Sub

        Public Sub ShowConfig()
            ShowWindow("ShowConfig")
        End Sub

        Public Sub ShowConfigPage(page As Integer)
            ShowWindow("ShowConfigPage", page)
        End Sub

        Public Sub CalibrateMicrophone()
            ShowWindow("CalibrateMicrophone")
        End Sub

        Public Sub ShowGrid()
            Called("ShowGrid")
        End Sub

        Public Sub generateAllSlides()
            Called("generateAllSlides")
        End Sub

        Public Sub StartConferenceRecord()
            Called("StartConferenceRecord")
        End Sub

        Public Sub StopConferenceRecord()
            Called("StopConferenceRecord")
        End Sub

        Public Sub StartStudioRecord()
            Called("StartStudioRecord")
        End Sub

        ''' <summary>The selected slide now has its recording.</summary>
        Public Sub StopStudioRecord()
            Called("StopStudioRecord")
            recordedSlides.Add(SelectedSlide())
        End Sub

        Public Sub AddStudioEureki()
            Called("AddStudioEureki")
        End Sub

        Public Sub AddStudioVideo()
            Called("AddStudioVideo")
        End Sub

        Public Sub AddStudioQuiz()
            Called("AddStudioQuiz")
        End Sub

        Public Sub DeleteStudioSlide()
            Called("DeleteStudioSlide")
            recordedSlides.Remove(SelectedSlide())
        End Sub

        Public Sub ListenStudioSlide()
            Called("ListenStudioSlide")
        End Sub

        ''' <summary>True when the wizard published; closed without publishing here.</summary>
        Public Function ShowPublicationWizard2() As Boolean
            ShowWindow("ShowPublicationWizard2")
            Return False
        End Function

        Public Sub PreviewInBrowserEx(kind As Integer)
            ShowWindow("PreviewInBrowserEx", kind)
        End Sub

        ''' <summary>The grid shows the resources of a slide, so one must be selected.</summary>
        Public Function CanOpenGrid() As Boolean
            Called("CanOpenGrid")
            Return SelectedSlide() <> 0
        End Function

        Public Function CurrentStudioSlideIsRecorded() As Boolean
            Called("CurrentStudioSlideIsRecorded")
            Return recordedSlides.Contains(SelectedSlide())
        End Function
    End Class

End Namespace

Namespace Grid

    ''' <summary>Stand-in for the resources grid: prints what it opens.</summary>
    Public Class GridControl
        Public Sub Show(engine As garlatorDLL.PPTAddin, application As PowerPoint.Application)
            Console.WriteLine("grid: Show")
        End Sub

        Public Sub ShowMedia(engine As garlatorDLL.PPTAddin, slideId As Integer)
            Console.WriteLine("grid: ShowMedia(" & slideId & ")")
        End Sub
    End Class

End Namespace
