Imports System.IO
Imports System.Threading
Imports System.Xml
Imports Garlator
Imports NUnit.Framework

''' <summary>The rules the add-in's jobs rest on, with the add-in loaded in this process by the host stand-in.</summary>
<TestFixture>
Public Class AddInRulesTests
    Private host As PowerPointHost
    Private output As StringWriter
    Private console As TextWriter

    <OneTimeSetUp>
    Public Sub LoadAddIn()
        ' The console is kept so the teardown can restore it.
        console = System.Console.Out
        output = New StringWriter
        ' Synchronized, because the add-in's worker thread prints too.
        System.Console.SetOut(TextWriter.Synchronized(output))
        host = New PowerPointHost
        host.Load(Path.Combine(TestContext.CurrentContext.TestDirectory, "Garlator.dll"))
    End Sub

    <OneTimeTearDown>
    Public Sub UnloadAddIn()
        host.Unload()
        System.Console.SetOut(console)
        ' After the unload, both shared references are cleared.
        Assert.That(ThisAddIn.garlator, Iz.Null)
        Assert.That(ThisAddIn.instance, Iz.Null)
    End Sub

    ''' <summary>What was printed while action ran.</summary>
    Private Function Printed(action As Action) As String
        ' Output only grows, so the text after this length is what the action printed.
        Dim before = output.ToString().Length
        action()
        ' Waits for any worker the click started, so its prints are included.
        host.WaitForAddIn()
        Return output.ToString().Substring(before)
    End Function

    Private Sub Click(name As String)
        ' First throws when no control has that name.
        host.Controls().First(Function(c) c.Name = name).PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the engine's about window from the ribbon and, while the worker is held at the engine's
    ''' modality event with the given value, clicks btnGlobal; returns what was printed.
    ''' </summary>
    Private Function ClickWhileWorkerHeld(modality As Boolean, ByRef modalityIsOn As Boolean) As String
        Dim held As New ManualResetEventSlim, release As New ManualResetEventSlim
        ' Blocks the thread that raised the event, for up to 5 s, only when the value matches.
        ' With True it stops inside the window (before ShowAbout prints); with False it stops
        ' after the window closed but before the worker ends.
        Dim hold As garlatorDLL.PPTAddin.modalityEventHandler = Sub(value)
                                                                     If value = modality Then held.Set() : release.Wait(5000)
                                                                 End Sub
        AddHandler ThisAddIn.garlator.modality, hold
        Try
            Dim seen As Boolean
            Dim text = Printed(Sub()
                                   Click("btnLicenses")
                                   Assert.That(held.Wait(5000), Iz.True)
                                   ' Read while the worker is held, so it shows the flag during
                                   ' the hold.
                                   seen = ThisAddIn.modalityIsOn
                                   Click("btnGlobal")
                                   release.Set()
                               End Sub)
            ' A ByRef parameter can't be used inside a lambda, so the value goes through a local.
            modalityIsOn = seen
            Return text
        Finally
            ' Removed so later tests' engine calls aren't held.
            RemoveHandler ThisAddIn.garlator.modality, hold
        End Try
    End Function

    <Test>
    Public Sub ClicksAreIgnoredWhileTheEnginesWindowIsOpen()
        Dim modalityIsOn As Boolean
        Assert.That(ClickWhileWorkerHeld(True, modalityIsOn), Does.Contain("ShowAbout").And.Not.Contain("ImportGlobalMedia"))
        Assert.That(modalityIsOn, Iz.True, "the engine's modality event sets the flag")
        ' Once the worker finished, the flag is off again.
        Assert.That(ThisAddIn.modalityIsOn, Iz.False)
        ' With no worker running, only the flag stops the click.
        ThisAddIn.modalityIsOn = True
        Try
            Assert.That(Printed(Sub() Click("btnGlobal")), Iz.Empty)
        Finally
            ThisAddIn.modalityIsOn = False
        End Try
    End Sub

    <Test>
    Public Sub AClickWhileTheWorkerRunsIsDropped()
        Dim modalityIsOn As Boolean
        Assert.That(ClickWhileWorkerHeld(False, modalityIsOn), Does.Contain("ShowAbout").And.Not.Contain("ImportGlobalMedia"))
        Assert.That(modalityIsOn, Iz.False)
        ' The drop is for that one click only; a later click runs.
        Assert.That(Printed(Sub() Click("btnGlobal")), Does.Contain("ImportGlobalMedia"), "the next click runs")
    End Sub

    <Test>
    Public Sub FinishBringsPowerPointForwardOnlyWhenAskedThenCallsBack()
        Dim text = Printed(Sub()
                               ' With activation asked and a callback given, Activate prints
                               ' before the callback. The second Start, with neither, prints
                               ' nothing.
                               Modality.Start("garlatorDLL", Sub() System.Console.WriteLine("callback"), host.Application, Nothing, True)
                               Modality.Finish()
                               Modality.Start("garlatorDLL", Nothing, host.Application, Nothing, False)
                               Modality.Finish()
                           End Sub)
        Assert.That(text, Iz.EqualTo("PowerPoint: Activate" & Environment.NewLine & "callback" & Environment.NewLine))
    End Sub

    <Test>
    Public Sub VersionsAndLicenceCodesAreRead()
        ' A dotted version is scaled: "6.1" gives 6100, while "6000" stays as is.
        Assert.That(convertVersionToLong("6.1"), Iz.EqualTo(6100))
        Assert.That(convertVersionToLong("6000"), Iz.EqualTo(6000))
        ' The max version is the code's first dash-separated field; a null code gives null.
        Assert.That(getLicenceMaxVersion("6100-43000-ABCD"), Iz.EqualTo("6100"))
        Assert.That(getLicenceMaxVersion(Nothing), Iz.Null)
        Assert.That(getLicenceMaxDate("6100-00032-ABCD"), Iz.EqualTo(New Date(1900, 2, 1)))
        ' A null code gives the default Date.
        Assert.That(getLicenceMaxDate(Nothing), Iz.EqualTo(New Date))
    End Sub

    <Test>
    Public Sub UserIsReadFromItsXmlNode()
        Dim doc As New XmlDocument
        doc.LoadXml("<r><user><licence_number>12</licence_number><name>Ann</name><email>a@b.c</email><product>Garlator</product>" &
                    "<nid>7</nid><code>6100-43000</code><issued>02-03-2020</issued><valid_until>31-12-2021</valid_until>" &
                    "<max_date>01-01-2022</max_date><max_version>6.1</max_version></user></r>")
        Dim account As New User(doc.SelectSingleNode("descendant::user"))
        Assert.That(account.licence_number, Iz.EqualTo(12))
        Assert.That(account.product, Iz.EqualTo("Garlator"))
        ' Dates are day-month-year: "02-03-2020" is 2 March.
        Assert.That(account.issued, Iz.EqualTo(New Date(2020, 3, 2)))
        Assert.That(account.valid_until, Iz.EqualTo(New Date(2021, 12, 31)))
        Assert.That(account.max_version, Iz.EqualTo("6.1"))
        ' A null node gives an empty account rather than an error.
        Assert.That(New User(Nothing).name, Iz.Null)
    End Sub
End Class
