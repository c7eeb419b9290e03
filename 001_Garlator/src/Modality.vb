''' <summary>
''' Keeps, from the start of a worker operation to its finish, whether PowerPoint is brought forward
''' at the end and the callback to run then.
''' </summary>
Public Module Modality
    Public Delegate Sub Finished()

    Public _activatePP As Boolean
    Private _func As Finished
    Private _application As PowerPoint.Application

    Public Sub Start(library As String, func As Finished, application As PowerPoint.Application, window As Object, activatePP As Boolean)
        _func = func
        _application = application
        _activatePP = activatePP
    End Sub

    Public Sub Finish()
        If _activatePP Then ActivatePP()
        If _func IsNot Nothing Then _func()
    End Sub

    Public Sub ActivatePP()
        If _application IsNot Nothing Then _application.Activate()
    End Sub
End Module
