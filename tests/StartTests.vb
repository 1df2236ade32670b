Imports System.Reflection
Imports DefinitionBuilder

Public Class StartTests

    <Fact>
    Public Sub MyApplicationMakesFrmMainItsMainFormAndItShows()
        ' Activator.CreateInstance with True reaches the generated application class through its
        ' non-public constructor, so OnCreateMainForm can be called without Application.Run and
        ' without starting a message loop.
        Dim app = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("DefinitionBuilder.My.MyApplication"), True)
        app.GetType().GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        ' MainForm is protected on the application base class, so it is read back by reflection,
        ' just as OnCreateMainForm is called.
        Dim frm As Form = app.GetType().GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(app)

        Assert.IsType(Of frmMain)(frm)
        frm.Show()
        Assert.True(frm.Visible)
        Assert.Equal("Ready.", CType(Member(frm, "statusStripLabel"), ToolStripItem).Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub HelpAboutShowsTitleAndVersionAndClosesWithOK()
        Dim frm As New frmMain
        Dim texts As New List(Of String)
        Dim result As DialogResult
        frm.Show()
        ' The Action clicks the about box's accept button itself and reads DialogResult at once,
        ' before Answer sets OK on its own, so the OK seen comes from the button.
        Answer(AddressOf CType(Member(frm, "mnuMainHelpAbout"), ToolStripItem).PerformClick,
               New Action(Of Form)(Sub(about)
                                       texts.AddRange(about.Controls.OfType(Of Label).Select(Function(l) l.Text))
                                       about.AcceptButton.PerformClick()
                                       result = about.DialogResult
                                   End Sub))

        Dim name = GetType(frmMain).Assembly.GetName()
        ' The title label is expected to show the assembly's name.
        Assert.Contains(name.Name, texts)
        Assert.Contains("Version " & name.Version.ToString, texts)
        Assert.Equal(DialogResult.OK, result)
        frm.Dispose()
    End Sub

End Class
