' Stand-in for PowerPoint loading the add-in through the VSTO runtime. It loads Garlator.dll (or
' the add-in named as its argument), creates the class marked StartupObject and runs the add-in's
' life as the runtime does, then prints the ribbon. On a Windows Forms message loop it carries out
' one command a line from standard input: a control's name clicks it, "select N" selects slide N,
' "activate" activates PowerPoint's window, "ribbon" prints the ribbon again. End of input shuts
' the add-in down.
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class PowerPointHost
    Implements IServiceProvider

    Public ReadOnly Application As New PowerPoint.Application
    Public AddIn As AddInBase
    Public Ribbons As IRibbonExtension()

    Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        Return If(serviceType Is GetType(PowerPoint.Application), Application, Nothing)
    End Function

    ''' <summary>The runtime's calls into the add-in's protected members.</summary>
    Private Function Run(member As String) As Object
        Return AddIn.GetType().GetMethod(member, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(AddIn, Nothing)
    End Function

    Public Sub Load(addInPath As String)
        Dim startup = Assembly.LoadFrom(addInPath).GetTypes().First(Function(t) t.IsDefined(GetType(Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute), False))
        AddIn = CType(Activator.CreateInstance(startup, New Factory, Me), AddInBase)
        Run("Initialize")
        Ribbons = CType(Run("CreateRibbonObjects"), IRibbonExtension())
        Run("InitializeDataBindings")
        Run("FinishInitialization")
        For Each ribbon As RibbonBase In Ribbons
            ribbon.PerformLoad()
        Next
        WaitForAddIn()
    End Sub

    Public Sub Unload()
        Run("OnShutdown")
    End Sub

    Public Sub Execute(command As String)
        Dim words = command.Trim().Split(" "c)
        Select Case words(0)
            Case "" : Return
            Case "select" : Application.SelectSlide(CInt(words(1)))
            Case "activate" : Application.ActivateWindow()
            Case "ribbon" : PrintRibbon()
            Case Else
                Dim control = Controls().FirstOrDefault(Function(c) c.Name = words(0))
                If control Is Nothing Then
                    Console.WriteLine("host: no control " & words(0))
                Else
                    control.PerformClick()
                End If
        End Select
        WaitForAddIn()
    End Sub

    ''' <summary>Every control of the ribbons, with its depth in the tree.</summary>
    Private Iterator Function Tree(controls As IEnumerable(Of RibbonControl), depth As Integer) As IEnumerable(Of KeyValuePair(Of RibbonControl, Integer))
        For Each control In controls
            Yield New KeyValuePair(Of RibbonControl, Integer)(control, depth)
            Dim children = If(TypeOf control Is RibbonTab, CType(control, RibbonTab).Groups.Cast(Of RibbonControl)(), control.Items)
            For Each child In Tree(children, depth + 1)
                Yield child
            Next
        Next
    End Function

    Private Function Tree() As IEnumerable(Of KeyValuePair(Of RibbonControl, Integer))
        Return Tree(Ribbons.Cast(Of RibbonBase)().SelectMany(Function(r) r.Tabs), 0)
    End Function

    Public Function Controls() As IEnumerable(Of RibbonControl)
        Return Tree().Select(Function(node) node.Key)
    End Function

    Public Sub PrintRibbon()
        For Each node In Tree()
            Dim c = node.Key
            Console.WriteLine("{0}{1} ""{2}"" enabled={3} visible={4} checked={5}", New String(" "c, 2 * node.Value), c.Name, c.Label, c.Enabled, c.Visible, c.Checked)
        Next
    End Sub

    ''' <summary>Lets the add-in's worker thread and timer finish, as PowerPoint stays responsive meanwhile.</summary>
    Public Sub WaitForAddIn()
        Dim clock = Diagnostics.Stopwatch.StartNew()
        While Busy() AndAlso clock.ElapsedMilliseconds < 10000
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Private Function Busy() As Boolean
        For Each addInRibbon In Ribbons
            For Each field In addInRibbon.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim value = field.GetValue(addInRibbon)
                If TypeOf value Is Thread AndAlso CType(value, Thread).IsAlive Then Return True
                If TypeOf value Is System.Windows.Forms.Timer AndAlso CType(value, System.Windows.Forms.Timer).Enabled Then Return True
            Next
        Next
        Return False
    End Function
End Class

Module Program
    Sub Main(args As String())
        Dim host As New PowerPointHost
        host.Load(If(args.Length > 0, IO.Path.GetFullPath(args(0)), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Garlator.dll")))
        host.PrintRibbon()
        Dim loop_ As New Control
        loop_.CreateControl()
        Dim reader As New Thread(Sub()
                                     Dim line = Console.ReadLine()
                                     While line IsNot Nothing
                                         Console.WriteLine("> " & line)
                                         loop_.Invoke(Sub() host.Execute(line))
                                         line = Console.ReadLine()
                                     End While
                                     loop_.Invoke(Sub()
                                                      host.Unload()
                                                      System.Windows.Forms.Application.ExitThread()
                                                  End Sub)
                                 End Sub)
        reader.IsBackground = True
        reader.Start()
        System.Windows.Forms.Application.Run()
    End Sub
End Module
