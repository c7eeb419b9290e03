' Stand-in for the VSTO runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Ribbon,
' Microsoft.VisualStudio.Tools.Applications.Runtime): only what the add-in's code uses. The host
' stand-in plays the runtime that creates the add-in, raises the ribbon's Load and clicks controls.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime
    ''' <summary>Marks the class that the runtime creates when it loads the add-in.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(index As Integer)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Tools

    Public Class Factory
        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return New Ribbon.RibbonFactory
        End Function

        ''' <summary>
        ''' This stub ignores all five arguments and returns an empty collection that displays
        ''' nothing, unlike the real runtime, which hosts task panes in the Office window.
        ''' </summary>
        Public Function CreateCustomTaskPaneCollection(hostItemProvider As Object, runtimeCallback As Object, primaryCookie As String, identifier As String, container As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection
        End Function
    End Class

    ''' <summary>The add-in's task panes; the host shows none.</summary>
    Public Class CustomTaskPaneCollection
        Implements IDisposable

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Base of the add-in: the runtime calls Initialize, CreateRibbonObjects, InitializeDataBindings
    ''' and FinishInitialization when it loads it, and OnShutdown when it unloads it.
    ''' </summary>
    Public MustInherit Class AddInBase
        Private ReadOnly serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Factory, serviceProvider As IServiceProvider, primaryCookie As String, identifier As String)
            Me.serviceProvider = serviceProvider
        End Sub

        ''' <summary>The cached data of the document; an add-in has none.</summary>
        Protected ReadOnly Property DataHost As Object
            Get
                Return Nothing
            End Get
        End Property

        Protected Function GetHostItem(Of T)(type As Type, primaryCookie As String) As T
            Return CType(serviceProvider.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Function CreateRibbonObjects() As Ribbon.IRibbonExtension()
            Return New Ribbon.IRibbonExtension() {}
        End Function

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Interface IRibbonExtension
    End Interface

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public ReadOnly Property Control As RibbonControl

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function

        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox
        End Function
    End Class

    ''' <summary>A ribbon control; containers hold their children in Items (a tab in Groups).</summary>
    Public Class RibbonControl
        Public Property Name As String = ""
        Public Property Label As String = ""
        Public Property SuperTip As String = ""
        Public Property Image As Drawing.Image
        Public Property ShowImage As Boolean
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Checked As Boolean
        Public ReadOnly Property Items As New List(Of RibbonControl)

        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>The control's id in the ribbon's XML: its name.</summary>
        Public ReadOnly Property Id As String
            Get
                Return Name
            End Get
        End Property

        ''' <summary>What Office does when the user clicks the control.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl

        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
    End Class

    Public Class RibbonBox
        Inherits RibbonControl
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonControl

        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class

    Public MustInherit Class RibbonBase
        Inherits Component
        Implements IRibbonExtension

        Private Shared ReadOnly created As New List(Of RibbonBase)

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Protected Sub New(factory As RibbonFactory)
            Me.Factory = factory
            ' Every ribbon adds itself to this shared list when it is constructed and is never
            ' removed. If a class is constructed twice, GetRibbon keeps returning the first
            ' instance.
            created.Add(Me)
        End Sub

        ''' <summary>What Office does when it shows the ribbon for the first time.</summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        Friend Shared Function Find(Of T As RibbonBase)() As T
            Return created.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public MustInherit Class RibbonCollectionBase
        Protected Sub New(factory As RibbonFactory)
        End Sub

        ''' <summary>
        ''' This stub searches the process-wide list of every ribbon constructed so far and returns
        ''' the first one of type T, or Nothing if there is none. It also ignores the factory given
        ''' to the constructor, whereas the real collection gives the ribbons loaded for its own
        ''' add-in.
        ''' </summary>
        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return RibbonBase.Find(Of T)()
        End Function
    End Class

End Namespace
