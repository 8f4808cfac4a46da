Imports System.ComponentModel
Imports System.IO
Imports Xunit

Public Class GenererTests
    <Fact>
    Public Sub GenererWritesThePageAndTheFilesItLoads()
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Using form = EditorTests.Open()
            ' RichTextBox2 becomes the page title.
            form.RichTextBox2.Text = "Dérivation"
            form.Button1.PerformClick()
            Dim group = form.TreeView1.SelectedNode
            form.bouton_enonce.PerformClick()
            form.TreeView1.SelectedNode = group.Nodes(0)
            form.RichTextBox1.Text = "affich=""Dériver f(x)=x^2"";"
            ' Moving back to the group stores the edited statement text.
            form.TreeView1.SelectedNode = group
            form.bouton_mathquill.PerformClick()
            form.bouton_checkbox.PerformClick()
            ' Blocks are numbered in click order, 101 to 104, and these numbers appear in the ids
            ' the page is checked for.
            form.bouton_correction.PerformClick()
            form.FolderBrowserDialog1.SelectedPath = folder
            ' Under Mono, opening the page ends in this exception once every file is written.
            Try
                form.generer.PerformClick()
            Catch ex As Win32Exception
            End Try
        End Using

        ' The page is read after the form is disposed, so everything generer wrote is already on
        ' disk.
        Dim page = File.ReadAllText(Path.Combine(folder, "test.html"))
        For Each part In {"<title>Dérivation</title>", "<span id=""enonce101"" >", "<span id=""MthQ102"">",
                          "id=""checkjuste103""", "<span id=""correction104"" >",
                          "function enonce101()", "affich=""Dériver f(x)=x^2"";"}
            Assert.Contains(part, page)
        Next
        ' The corrections stay hidden when the page opens.
        Assert.DoesNotContain(".show()", page.Substring(page.LastIndexOf("correction_hide();")))
        ' Besides test.html, generer puts the script and style files the page loads beside it.
        For Each name In {"jquery-3.5.1.min.js", "mathquill.min.js", "mathquill.css", "kickstart.css"}
            Assert.True(File.Exists(Path.Combine(folder, name)), name)
        Next
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub GenererBeforeChoosingAFolderWritesIntoTheProgramsFolder()
        Using form = EditorTests.Open()
            Try
                form.generer.PerformClick()
            Catch ex As Win32Exception
            End Try
            ' With no folder chosen beforehand, SelectedPath names the folder generer wrote to
            ' after the click, and GetFullPath makes it absolute.
            Dim chosen = Path.GetFullPath(form.FolderBrowserDialog1.SelectedPath)
            Assert.True(File.Exists(Path.Combine(chosen, "test.html")))
            Directory.Delete(chosen, True)
        End Using
    End Sub
End Class
