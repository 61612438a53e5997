Imports System.Reflection
Imports System.Windows.Forms
Imports EPANET_Interpreter
Imports Xunit

' Mono's Windows Forms is not thread-safe: the tests of this assembly run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These reflection helpers let tests in every file reach the form's non-public controls and
''' methods.
''' </summary>
Public Module Members
    ' Reads a private or Friend field or property (a WithEvents control is a property).
    Public Function GetMember(ByVal Target As Object, ByVal Name As String) As Object
        Dim Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        ' Properties are tried first because a WithEvents control is a property. An unknown name
        ' falls through to GetField, which returns Nothing, so the call then throws.
        Dim Prop As PropertyInfo = Target.GetType().GetProperty(Name, Flags)
        If Prop IsNot Nothing Then Return Prop.GetValue(Target, Nothing)
        Return Target.GetType().GetField(Name, Flags).GetValue(Target)
    End Function

    Public Function LabelText(ByVal Target As Object, ByVal Name As String) As String
        ' The cast throws if the member is not a Label.
        Return CType(GetMember(Target, Name), Label).Text
    End Function

    ' Calls a private method; ByRef arguments are copied back into Args.
    Public Function CallMember(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        ' The method is found by name alone, so an overloaded name throws AmbiguousMatchException.
        ' The result is the method's return value, or Nothing for a Sub.
        Return Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Target, Args)
    End Function
End Module

Public Class FormTests

    <Fact>
    Public Sub AlwaysOnTopTogglesTopMost()
        Using MainWindow As New Form1
            Dim Item As ToolStripMenuItem = GetMember(MainWindow, "ImmerImVordergrundToolStripMenuItem")
            ' Two clicks show that the item toggles TopMost rather than only setting it.
            Item.PerformClick()
            Assert.True(MainWindow.TopMost)
            Item.PerformClick()
            Assert.False(MainWindow.TopMost)
        End Using
    End Sub

    <Fact>
    Public Sub ExitDisposesTheMainWindow()
        ' No Using here, because clicking the item is what must dispose the form.
        Dim MainWindow As New Form1
        Dim Item As ToolStripMenuItem = GetMember(MainWindow, "BeendenToolStripMenuItem")
        Item.PerformClick()
        Assert.True(MainWindow.IsDisposed)
    End Sub

    <Fact>
    Public Sub InfoShowsTheAboutBoxWithLogoAndVersion()
        Using MainWindow As New Form1
            CType(GetMember(MainWindow, "InfoToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            ' PerformClick must return while the box is open, so the box has to be shown without
            ' blocking. Single throws unless exactly one such box is open.
            Dim Box As _AboutBox = Application.OpenForms.OfType(Of _AboutBox)().Single()
            Assert.NotNull(CType(GetMember(Box, "LogoPictureBox"), PictureBox).Image)
            Assert.StartsWith("Version ", LabelText(Box, "LabelVersion"))
            Assert.StartsWith("Info über ", Box.Text)
            CType(GetMember(Box, "OKButton"), Button).PerformClick()
            Assert.True(Box.IsDisposed)
        End Using
    End Sub

End Class
