Imports System.Globalization
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test parallelism is switched off for the whole assembly because every test uses the same
''' working-folder ini files, module-level values and COM5 link.
''' </summary>
Public Class OpeningTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts with both ini files removed.
    ''' </summary>
    Public Sub New()
        ResetFiles()
    End Sub

    ''' <summary>Each test starts as on a first run: no ini files, no saved values.</summary>
    Public Shared Sub ResetFiles()
        ' pStrStatus is a shared module value and would otherwise carry over from an earlier test.
        pStrStatus = ""
        File.Delete("DefaultSetting.ini")
        File.Delete("px07.ini")
    End Sub

    <Fact>
    Public Sub FirstStartWritesTheDefaultsAndTheNextStartReadsThemBack()
        Dim first As New frmOpening
        first.Show()
        ' With no settings file, showing the opening window writes the defaults, with a trailing
        ' comma after the fifth field.
        Assert.Equal("""None"",""No data recording"",""0"",""0"",""0"",", File.ReadAllText("DefaultSetting.ini").Trim())

        File.WriteAllText("DefaultSetting.ini", """COM5"",""records.csv"",""1"",""1"",""3""" & vbCrLf)
        Dim second As New frmOpening
        second.Show()
        ' The second window reads the five fields, in order, into the shared module values.
        Assert.Equal({"COM5", "records.csv", "1", "1", "3"}, {pStrTransport, pStrSavefile, pStrChSavefileF, pstrPCbatchF, pstrPCbatchsize})
        Assert.Equal("Mode", second.MenuMode.Text)
        first.Hide()
        second.Hide()
    End Sub

    <Fact>
    Public Sub AnItalianUICultureMakesTheProgramSpeakItalian()
        ' The culture and the shared pLanguageID are restored in Finally, so later tests run in
        ' English even when an assertion here fails.
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Try
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT")
            Dim opening As New frmOpening
            opening.Show()
            Assert.Equal(1, pLanguageID)
            Assert.Equal("Modo", opening.MenuMode.Text)
            ' The default settings file is also written in the chosen language.
            Assert.Contains("Nessuno", File.ReadAllText("DefaultSetting.ini"))
            opening.Hide()
        Finally
            Thread.CurrentThread.CurrentUICulture = culture
            pLanguageID = 0
        End Try
    End Sub

    <Fact>
    Public Sub HelpVersionShowsTheFileVersionOfTheProgram()
        Dim version As New frmVersionInfo
        version.Show()
        Assert.Equal("SRCV02 Version 2.1.0", version.lblVersion.Text)
        version.butOK.PerformClick()
        Assert.True(version.IsDisposed Or Not version.Visible)
    End Sub

    <Fact>
    Public Sub AdjustingWithoutAPortRefusesTheModeAndStaysOnTheOpeningWindow()
        Dim opening As New frmOpening
        opening.Show()
        ' After ResetFiles no port is set, so Adjusting brings up a modal message. The timer armed
        ' before the click closes it.
        ToolLine.AnswerDialog(Sub(box) box.Close())
        opening.MenuAdjusting.PerformClick()
        Assert.True(opening.Visible)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmDocument And f.Visible)
        opening.Hide()
    End Sub
End Class
