Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class FichierTests
    <Fact>
    Public Sub ChargerGivesBackWhatSauvegarderWrote()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim html = "<p>&#8730;2 et" & vbLf & "&#8730;3</p>" & vbLf & "<p>&Eacute;tape 1</p>"
        Using form = EditorTests.Open()
            ' Sauvegarder and charger use the folder held in FolderBrowserDialog1.SelectedPath,
            ' here the temporary one.
            form.FolderBrowserDialog1.SelectedPath = folder
            form.Button1.PerformClick()
            form.RichTextBox1.Text = html
            form.bouton_enonce.PerformClick()
            ' The group's text, with entities and line feeds, is stored when the selection moves
            ' to the statement block.
            form.TreeView1.SelectedNode = form.TreeView1.Nodes(1).Nodes(0)
            form.RichTextBox1.Text = "affich=""x"";" & vbLf & "affich+=""y"";"
            ' The new Groupe0200 takes the selection, which stores the block's two-line text
            ' before saving.
            form.Button1.PerformClick()
            form.Sauvegarder.PerformClick()
            ' This third group is added after the save, so loading must drop it and leave three
            ' roots.
            form.Button1.PerformClick()

            form.charger.PerformClick()
            ' Nothing is selected after loading, so typing changes no block.
            form.RichTextBox1.Text = "x"
            Dim tree = form.TreeView1.Nodes
            Assert.Equal({"Global0000", "Groupe0100", "Groupe0200"}, tree.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("Enoncé0101", tree(1).Nodes(0).Text)
            form.TreeView1.SelectedNode = tree(1).Nodes(0)
            ' Line ends are compared with carriage returns removed, because the text box may give
            ' them back as CR LF.
            Assert.Equal("affich=""x"";" & vbLf & "affich+=""y"";", form.RichTextBox1.Text.Replace(vbCr, ""))
            form.TreeView1.SelectedNode = tree(1)
            Assert.Equal(html, form.RichTextBox1.Text.Replace(vbCr, ""))
            ' The next group is numbered 0300, so the counter is rebuilt from the loaded groups.
            form.Button1.PerformClick()
            Assert.Equal("Groupe0300", form.TreeView1.SelectedNode.Text)
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub GroupeWithABlockSelectedSelectsTheNewGroup()
        Using form = EditorTests.Open()
            form.Button1.PerformClick()
            form.bouton_enonce.PerformClick()
            form.bouton_correction.PerformClick()
            form.bouton_mathquill.PerformClick()
            form.TreeView1.SelectedNode = form.TreeView1.Nodes(1).Nodes(2)
            form.Button1.PerformClick()
            Assert.Equal("Groupe0200", form.TreeView1.SelectedNode.Text)
        End Using
    End Sub
End Class
