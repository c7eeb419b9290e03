' Stand-in for PowerPoint's interop types (Microsoft.Office.Interop.PowerPoint): an application
' with one window, whose slide selection and activation the host stand-in drives.
Namespace Microsoft.Office.Interop.PowerPoint

    Public Class Application
        Public Property Version As String = "16.0"
        Public ReadOnly Property ActiveWindow As New DocumentWindow
        Public ReadOnly Property ActivePresentation As New Presentation

        Public Event WindowActivate(Pres As Presentation, Wn As DocumentWindow)
        Public Event WindowSelectionChange(Sel As Selection)

        ''' <summary>Brings PowerPoint's window to the front.</summary>
        Public Sub Activate()
            Console.WriteLine("PowerPoint: Activate")
        End Sub

        ''' <summary>The user selects slide slideId in the window.</summary>
        Public Sub SelectSlide(slideId As Integer)
            ActiveWindow.Selection = New Selection(slideId)
            RaiseEvent WindowSelectionChange(ActiveWindow.Selection)
        End Sub

        ''' <summary>The user comes back to the window.</summary>
        Public Sub ActivateWindow()
            RaiseEvent WindowActivate(ActivePresentation, ActiveWindow)
        End Sub
    End Class

    Public Class Presentation
    End Class

    Public Class DocumentWindow
        Public Property Selection As Selection
    End Class

    Public Class Selection
        Public ReadOnly Property SlideRange As SlideRange

        Public Sub New(slideId As Integer)
            SlideRange = New SlideRange(slideId)
        End Sub
    End Class

    Public Class SlideRange
        Public ReadOnly Property SlideID As Integer

        Public Sub New(slideId As Integer)
            Me.SlideID = slideId
        End Sub
    End Class

End Namespace
