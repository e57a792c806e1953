Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The assembly attribute above runs the tests one at a time because they change the same
''' HKEY_CURRENT_USER keys.
''' </summary>
Friend Module FormFields
    ''' <summary>Liest ein privates Designer-Feld eines Formulars.</summary>
    Function Field(Of T)(p_Form As Object, p_Name As String) As T
        ' GetField finds a private field declared on the object's own type; a wrong name gives
        ' Nothing, and GetValue then throws.
        Return CType(p_Form.GetType().GetField(p_Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(p_Form), T)
    End Function
End Module

Public Class ClearSettingsTests
    <Fact>
    Public Sub ClearDeletesTheSettingsTreeAndLocksTheForm()
        ' A value is written first so the settings tree exists before Clear removes it.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\Allgemein").SetValue("UGSHome", "/tmp")
        Using l_Form As New ClearLagerfuchsSettings.MainForm()
            ' The terms box must be ticked and its handler run before the Clear button is enabled.
            Field(Of CheckBox)(l_Form, "lbl_ComitTermsOfUse").Checked = True
            l_Form.OnComitTermsOfUseClicked(Nothing, Nothing)
            Assert.True(Field(Of Button)(l_Form, "m_Clear").Enabled)
            l_Form.M_ClearClick(Nothing, Nothing)
            ' Clear deletes the whole SOFTWARE\BelreRio tree, then disables itself and relabels
            ' Cancel as Close.
            Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\BelreRio"))
            Assert.False(Field(Of Button)(l_Form, "m_Clear").Enabled)
            Assert.Equal("Close", Field(Of Button)(l_Form, "m_Cancel").Text)
        End Using
    End Sub
End Class

Public Class EanGeneratorTests
    Private Shared Function NewGenerator(p_BaseNo As String) As SeldaVel.EAN_Generator
        ' The generator keeps its base number and last EAN under this key, as the second form in
        ' the first test shows; deleting it gives each test a fresh start.
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\BelreRio\MITETOR-EAN-Generator", False)
        Dim l_Generator As New SeldaVel.EAN_Generator()
        Field(Of TextBox)(l_Generator, "m_BaseNo").Text = p_BaseNo
        Return l_Generator
    End Function

    <Fact>
    Public Sub ValidBaseNumberMakesTheFirstEanAndNextContinues()
        Using l_Generator = NewGenerator("")
            l_Generator.Show()
            Field(Of TextBox)(l_Generator, "m_BaseNo").Text = "12345"
            Dim l_Args As New System.ComponentModel.CancelEventArgs()
            l_Generator.ValidateBaseNo(Nothing, l_Args)
            Assert.False(l_Args.Cancel)
            ' "2", base 12345, running number 00001 and check digit 2: the EAN-13 weights 1 and 3
            ' give 8 + 3 × 10 = 38, and 10 − 8 = 2.
            Assert.Equal("2123450000012", Field(Of TextBox)(l_Generator, "m_EAN").Text)
            l_Generator.CreateNext(Nothing, Nothing)
            ' CreateNext raises the running number to 00002, giving 8 + 3 × 11 = 41 and check
            ' digit 9.
            Assert.Equal("2123450000029", Field(Of TextBox)(l_Generator, "m_EAN").Text)
            l_Generator.Close()
        End Using
        ' A new generator reads back the last base number and EAN.
        Using l_Generator As New SeldaVel.EAN_Generator()
            Assert.Equal("12345", Field(Of TextBox)(l_Generator, "m_BaseNo").Text)
            Assert.Equal("2123450000029", Field(Of TextBox)(l_Generator, "m_EAN").Text)
        End Using
    End Sub

    <Fact>
    Public Sub BaseNumberOtherThanFiveDigitsIsRefused()
        ' Three digits, a letter and six digits all get the same message and no EAN.
        For Each l_BaseNo As String In {"123", "12a45", "123456"}
            Using l_Generator = NewGenerator(l_BaseNo)
                Dim l_Args As New System.ComponentModel.CancelEventArgs()
                l_Generator.ValidateBaseNo(Nothing, l_Args)
                Assert.True(l_Args.Cancel)
                Assert.Equal("Fehler: Bitte eine 5-stellige Zahl eingeben!", Field(Of Label)(l_Generator, "m_StatusMsg").Text)
                Assert.Equal("", Field(Of TextBox)(l_Generator, "m_EAN").Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CheckDigitOfASumDivisibleByTenIsZero()
        Using l_Generator = NewGenerator("")
            ' For 210004000001 the weighted sum is 2 + 3 × 6 = 20; a multiple of ten gives check
            ' digit 0, not 10.
            Assert.Equal("2100040000010", l_Generator.CreateEAN("10004"))
        End Using
    End Sub

    <Fact>
    Public Sub GetEanGivesANewEanOnEveryCall()
        Using l_Generator = NewGenerator("12345")
            ' Each GetEan call advances the running number as CreateNext does.
            Assert.Equal("2123450000012", l_Generator.GetEan())
            Assert.Equal("2123450000029", l_Generator.GetEan())
        End Using
    End Sub
End Class

Public Class NoticeTests
    Private Shared Sub Fade(p_Notice As RensaRia.MainForm)
        ' Runs the fade handler at most 300 times, stopping once the timer is off or the form
        ' disposed, so a timer that never stops cannot hang the test.
        For l_Tick As Integer = 1 To 300
            If p_Notice.IsDisposed OrElse Not Field(Of Timer)(p_Notice, "m_SmoothTimer").Enabled Then Exit Sub
            p_Notice.OnSmoothTimer(Nothing, Nothing)
        Next
    End Sub

    <Fact>
    Public Sub WithoutTimeoutTheNoticeStaysUntilClosedFromItsMenu()
        Dim l_Notice As New RensaRia.MainForm()
        l_Notice.Show()
        l_Notice.OnShown(Nothing, Nothing)
        Field(Of Timer)(l_Notice, "m_SmoothTimer").Start()
        ' The handler is called directly because the timer only ticks inside a message loop.
        Fade(l_Notice)
        ' Fully faded in at opacity 1.0, compared to two decimals; with no timeout the closing
        ' timer stays off.
        Assert.Equal(1.0, l_Notice.Opacity, 2)
        Assert.False(Field(Of Timer)(l_Notice, "m_Timer").Enabled)
        ' The menu's Close fades the notice out until the form disposes itself.
        l_Notice.M_CloseClick(Nothing, Nothing)
        Fade(l_Notice)
        Assert.True(l_Notice.IsDisposed)
    End Sub
End Class
