''' <summary>
''' Use for acces to Running Object Table
''' https://msdn.microsoft.com/en-us/library/ms231524(v=vs.80).aspx
''' </summary>
Public Interface IROTHook
    ''' <summary>
    ''' Returns a late-bound Object, which callers must cast themselves.
    ''' </summary>
    Function GetObjectByClassID(objClassID As String) As Object
End Interface
