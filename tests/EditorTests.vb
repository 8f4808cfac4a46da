Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test opens the real form, shown as the program shows it, and clicks its buttons.
Public Class EditorTests
    ''' <summary>
    ''' Shows the new form and pumps pending window messages once, so the starting tree and
    ''' selection are in place before a test reads them; FichierTests and GenererTests open their
    ''' forms through this too.
    ''' </summary>
    Friend Shared Function Open() As GenExo
        Dim form As New GenExo()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' After start-up the tree holds one root, already selected, and the editor shows that block's
    ''' default global script.
    ''' </summary>
    <Fact>
    Public Sub StartShowsTheGlobalBlock()
        Using form = Open()
            Assert.Equal(1, form.TreeView1.Nodes.Count)
            Assert.Same(form.TreeView1.Nodes(0), form.TreeView1.SelectedNode)
            Assert.Equal("Global0000", form.TreeView1.SelectedNode.Text)
            Assert.Equal("/* Ici, javascript global */", form.RichTextBox1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Button1 adds a root group numbered by hundreds: the first is 0100 and the second 0200, which
    ''' with Global0000 makes three roots.
    ''' </summary>
    <Fact>
    Public Sub GroupeAddsNumberedGroupsAndSelectsThem()
        Using form = Open()
            form.Button1.PerformClick()
            Assert.Equal("Groupe0100", form.TreeView1.SelectedNode.Text)
            form.Button1.PerformClick()
            Assert.Equal("Groupe0200", form.TreeView1.SelectedNode.Text)
            Assert.Equal(3, form.TreeView1.Nodes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub BlockButtonsAddUnderAGroupOnly()
        Using form = Open()
            form.Button1.PerformClick()
            Dim group = form.TreeView1.SelectedNode
            ' Clicked in this order while the new group stays selected, each button adds one child
            ' numbered as the group's hundreds plus its position, so Groupe0100 gets 0101 to 0106.
            Dim buttons = {form.bouton_enonce, form.bouton_correction, form.bouton_mathquill,
                           form.bouton_checkbox, form.bouton_jscript, form.bouton_selectbox}
            For Each button In buttons
                button.PerformClick()
            Next
            Dim expected = {
                {"Enoncé0101", "/* L'affichage est dans la variable affich"},
                {"Correction0102", "/*L'affichage est dans la variable affich"},
                {"MathQuill0103", "/* L'entrée Mathquill est enteredMath(103) */"},
                {"CheckBox0104", "/* Vous écrivez le corps d'une fonction"},
                {"JsScript0105", "/* Code JS, qui sera dans la fonction JsScript105() */"},
                {"SelectBox0106", "<select id=""select0106"">"}}
            Assert.Equal(6, group.Nodes.Count)
            ' Selecting each block loads its stored text into RichTextBox1, and only the start of
            ' each default text is checked.
            For k = 0 To 5
                Assert.Equal(expected(k, 0), group.Nodes(k).Text)
                form.TreeView1.SelectedNode = group.Nodes(k)
                Assert.Contains(expected(k, 1), form.RichTextBox1.Text)
            Next

            ' The check loop left the last block, not a group, selected, so this second round adds
            ' nothing anywhere.
            For Each button In buttons
                button.PerformClick()
            Next
            Assert.Equal(6, group.Nodes.Count)
            Assert.Equal(2, form.TreeView1.Nodes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EditedTextComesBackWhenTheBlockIsSelectedAgain()
        Using form = Open()
            form.Button1.PerformClick()
            form.bouton_enonce.PerformClick()
            form.bouton_correction.PerformClick()
            Dim group = form.TreeView1.SelectedNode
            form.TreeView1.SelectedNode = group.Nodes(0)
            ' Moving the selection stores the editor text in the block being left, and selecting a
            ' block brings back its own text.
            form.RichTextBox1.Text = "affich=""Soit f(x)=2x+1"";"
            form.TreeView1.SelectedNode = group.Nodes(1)
            Assert.StartsWith("/*L'affichage", form.RichTextBox1.Text)
            form.TreeView1.SelectedNode = group.Nodes(0)
            Assert.Equal("affich=""Soit f(x)=2x+1"";", form.RichTextBox1.Text)
        End Using
    End Sub
End Class
