' Builds interactive maths exercise pages. The form keeps a tree of top-level nodes: one global
' script node plus HTML groups. Each group holds typed child blocks whose text is edited in a rich
' text box. Every block has a numeric key, 100 times its top-level index plus its child number.
' The key is kept as the last four digits of the node text and indexes two Scripting dictionaries,
' one for content and one for block type. Generer_Click walks those dictionaries to write one HTML
' page with an embedded jQuery, MathQuill and KaTeX script, then opens it. SaveTree and LoadTree
' write and read the tree and both dictionaries as lines that start with '&' markers.
Imports System.IO
Imports System.Math

Public Class GenExo
    Public itemTab(0 To 100) As String
    ''' <summary>
    ''' Index of the last top-level node, 0 when only the global node exists; Generer_Click walks
    ''' nodes 0 through this value.
    ''' </summary>
    Public NoeudMax As Integer
    ''' <summary>
    ''' Child counter per top-level node, indexed by the node's position in TreeView1.Nodes. The
    ''' next child of node i gets key 100*i + NommaxNoeud(i) after the counter is raised.
    ''' </summary>
    Public NommaxNoeud() As Integer
    ''' <summary>
    ''' Maps each block key to the text typed for it, JavaScript or HTML depending on the type. It
    ''' is written by RichTextBox1_TextChanged and read by TreeView1_AfterSelect, Generer_Click and
    ''' save_dict.
    ''' </summary>
    Public Dict = CreateObject("Scripting.Dictionary")
    ''' <summary>
    ''' Maps the same keys to the block type name (Global, Groupe, Enoncé, Correction, MathQuill,
    ''' CheckBox, JsScript, SelectBox); Generer_Click picks what to emit for a key by comparing this
    ''' string.
    ''' </summary>
    Public Dict1 = CreateObject("Scripting.Dictionary")
    Public MQ = CreateObject("Scripting.Dictionary")
    ''' <summary>
    ''' Keys of CheckBox blocks, collected by Generer_Click in dictionary order; growing the array
    ''' to the count leaves one spare trailing slot.
    ''' </summary>
    Public CheckB() As Integer
    Public Enonce() As Integer
    Public Correction() As Integer
    ''' <summary>
    ''' Page markup and script text built by Generer_Click and written together, with the script
    ''' after the markup.
    ''' </summary>
    Public HtmlFinal As String
    Public ScriptFinal As String
    ''' <summary>
    ''' Page title from RichTextBox2, used in the title tag, the menu entry and the heading.
    ''' </summary>
    Public Titre As String

   
    ''' <summary>
    ''' Sets up the global block with key 0. Dict and Dict1 get their entries before the node is
    ''' selected, because selecting it raises AfterSelect, which reads Dict at the key taken from
    ''' "Global0000". NommaxNoeud(0) becomes the global node's child counter.
    ''' </summary>
    Private Sub GenExo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        My.Computer.FileSystem.CreateDirectory("C:\Documents and Settings\All Users\Documents\Genexo")
        TreeView1.Nodes.Add("Global0000")
        Dict.Add(0, "/* Ici, javascript global */")
        Dict1.Add(0, "Global")
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        ReDim Preserve NommaxNoeud(0)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        If TreeView1.SelectedNode IsNot Nothing Then
            Dim I As Integer

            ' Count taken before the Add, so Nodes(I) below is the node being added.
            I = TreeView1.Nodes.Count
            NoeudMax += 1

            ' Node text ends with the four-digit key: NoeudMax 1 gives "Groupe0100", whose last
            ' four characters "0100" read back as key 100.
            TreeView1.Nodes.Add("Groupe0" & (100 * NoeudMax).ToString)
            ' Selecting the node raises AfterSelect at once, before the Dict entry below is
            ' written.
            TreeView1.SelectedNode = TreeView1.Nodes(I)
            TreeView1.Select()
            Dict1.Add(100 * NoeudMax, "Groupe")
            ' Set through Item, not Add: the AfterSelect lookup just made for this key already
            ' created it in Dict, so Add would fail on a duplicate key.
            Dict(100 * NoeudMax) = "<! -- Attention HTML ici ! -->"


            ' Gives the new group a child counter starting at 0.
            ReDim Preserve NommaxNoeud(NoeudMax)
        End If

    End Sub

    ''' <summary>
    ''' Adds a child block of type typeBloc under top-level node i, with its node, key and starter
    ''' text. i is the selected node's index. The "G" test lets only Global and Groupe nodes
    ''' through, because every child type name starts with another letter, so i is a top-level
    ''' position.
    ''' </summary>
    Private Sub insertion(i, typeBloc)
        If TreeView1.SelectedNode IsNot Nothing Then
            If Strings.Left(TreeView1.SelectedNode.Text.ToString, 1) = "G" Then

                Dim textecontenu As String = "/* <! -- Attention HTML ici ! -->"
                Dim cle As String


                ' Grows the counter array when i lies past its end; new slots start at 0.
                If NommaxNoeud.GetUpperBound(0) < i Then
                    ReDim Preserve NommaxNoeud(i)

                End If
                NommaxNoeud(i) += 1
                ' Example: i=1 with one earlier child gives 100*1+2 = 102, which the padding below
                ' turns into "0102".
                cle = (100 * i + NommaxNoeud(i)).ToString
                ' Pads to four digits so the last four characters of the node text are the key;
                ' node 0 and its first child give 1, then "0001".
                If Len(cle) = 1 Then
                    cle = "000" + cle
                End If
                If Len(cle) = 2 Then
                    cle = "00" + cle
                End If
                If Len(cle) = 3 Then
                    cle = "0" + cle
                End If
                ' Node text is the type name plus the padded key, for example "MathQuill0102".
                TreeView1.Nodes.Item(i).Nodes.Add(typeBloc + cle)

                TreeView1.SelectedNode = TreeView1.Nodes.Item(i)
                TreeView1.SelectedNode.Expand()
                TreeView1.SelectedNode = TreeView1.Nodes.Item(i)
                ' A new entry is made only when the key is not yet used. The starter text shows
                ' what the generated page expects from each type: the variable affich for Enoncé
                ' and Correction, and the boolean test for CheckBox.
                If Not Dict.Exists(100 * i + NommaxNoeud(i)) AndAlso Not typeBloc = "Groupe" Then
                    If typeBloc = "JsScript" Then
                        textecontenu = "/* Code JS, qui sera dans la fonction JsScript" + (100 * i + NommaxNoeud(i)).ToString + "() */" + vbCrLf
                    End If
                    If typeBloc = "MathQuill" Then
                        textecontenu = "/* L'entrée Mathquill est enteredMath(" + (100 * i + NommaxNoeud(i)).ToString + ") */" + vbCrLf
                    End If
                    If typeBloc = "Enoncé" Then
                        textecontenu = "/* L'affichage est dans la variable affich: l'ensemble est dans une fonction js */" + vbCrLf +
                        "     affich="" "";"
                    End If
                    If typeBloc = "Correction" Then
                        textecontenu = "/*L'affichage est dans la variable affich: l'ensemble est dans une fonction js */" + vbCrLf +
                        "     affich="" "";"
                    End If
                    If typeBloc = "CheckBox" Then
                        textecontenu = "/* Vous écrivez le corps d'une fonction qui renvoie le contenu de la variable booléenne test */" + vbCrLf +
                          "test=true; "
                    End If
                    If typeBloc = "SelectBox" Then
                        ' SelectBox content is raw HTML, with the select's id built from the
                        ' padded key.
                        textecontenu = "<! -- Attention HTML ici ! -->" + vbCrLf +
                        "<select id=""select" + cle + """>" + vbCrLf +
                         "                    <option value = ""0"">-- Choose --</Option>" + vbCrLf +
                         "                    <option value = ""1"">positive</Option>" + vbCrLf +
                         "                    <option value = ""2"">négative</Option>" + vbCrLf +
                         "                    <option value = ""3"">toujours nulle</Option>" + vbCrLf +
                         "</select>"

                    End If
                    ' Both dictionaries get the same key, so each block with content also has a
                    ' type.
                    Dict.Add(100 * i + NommaxNoeud(i), textecontenu)
                    Dict1.Add(100 * i + NommaxNoeud(i), typeBloc)
                End If
                TreeView1.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each block button passes the selected node's index and a fixed type name to insertion, which
    ''' does nothing unless a Global or Groupe node is selected.
    ''' </summary>
    Private Sub Bouton_correction_Click(sender As Object, e As EventArgs) Handles bouton_correction.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "Correction")
        End If

    End Sub

    Private Sub Bouton_enonce_Click(sender As Object, e As EventArgs) Handles bouton_enonce.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "Enoncé")
        End If

    End Sub

    Private Sub Bouton_mathquill_Click(sender As Object, e As EventArgs) Handles bouton_mathquill.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "MathQuill")
        End If
    End Sub

    Private Sub Bouton_checkbox_Click(sender As Object, e As EventArgs) Handles bouton_checkbox.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "CheckBox")
        End If
    End Sub

    Private Sub Bouton_jscript_Click(sender As Object, e As EventArgs) Handles bouton_jscript.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "JsScript")

        End If
    End Sub

    Private Sub Bouton_selectbox_Click(sender As Object, e As EventArgs) Handles bouton_selectbox.Click
        If TreeView1.SelectedNode IsNot Nothing Then
            insertion(TreeView1.SelectedNode.Index, "SelectBox")
        End If
    End Sub

    ''' <summary>
    ''' Stores the editor text under the selected node's key, read from the last four characters of
    ''' its text: "JsScript0003" gives Val("0003") = 3. This also runs when AfterSelect loads the
    ''' box, writing the same text back.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged
        Dim s As String


        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        s = TreeView1.SelectedNode.Text
        s = Strings.Right(s, 4)
        Dict.Item(Val(s)) = RichTextBox1.Text
    End Sub
    ''' <summary>
    ''' Returns the depth of MonNode, 0 for a top-level node. The Static N is shared by all
    ''' recursive calls. The outer call passes start=True to reset it, each step up to a parent adds
    ''' 1, and N is returned at every level. For a child of a top-level node, N becomes 1; the
    ''' parent has no parent, so 1 is returned.
    ''' </summary>
    Private Function Niveau(ByVal MonNode As TreeNode, ByVal start As Boolean) As Integer
        Static N As Integer
        If start Then
            N = 0
        End If
        If MonNode.Parent Is Nothing Then
            Niveau = N
        Else
            N = N + 1
            Niveau(MonNode.Parent, False)
            Niveau = N
        End If
    End Function
    ''' <summary>
    ''' Loads the selected block's text into the editor, using the node text's four-digit suffix as
    ''' the key.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        Dim s As String


        s = TreeView1.SelectedNode.Text
        s = Strings.Right(s, 4)

        RichTextBox1.Text = Dict.Item(Val(s))

    End Sub

    Private Sub RichTextBox2_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox2.TextChanged
        Titre = RichTextBox2.Text()
    End Sub

    ''' <summary>
    ''' Only shows the dialog; SelectedPath is read later by Generer, Charger and Sauvegarder.
    ''' </summary>
    Private Sub Browse_Click(sender As Object, e As EventArgs) Handles browse.Click
        FolderBrowserDialog1.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds the exercise page from Dict and Dict1, then writes test.html to the chosen folder and
    ''' opens it. Several passes over Dict.Keys each add the script for one block type in key
    ''' insertion order. The HTML pass instead walks nodes and children by key number.
    ''' </summary>
    Private Sub Generer_Click(sender As Object, e As EventArgs) Handles generer.Click

        Dim Senonce As String
        Dim NbreCB As Integer
        Dim NbreMQ As Integer
        Dim NbreEnonce As Integer
        Dim posCB As Integer
        Dim IndiceDict As Integer
        Dim i As Integer
        Dim j As Integer
        Dim posEnonce As Integer
        Dim ScorrectionShow As String
        Dim Sjscript As String
        Dim Scorrection As String
        Dim m As Integer
        NbreCB = 0
        NbreMQ = 0
        posCB = 0

        ' Fixed head: page metadata, the title from Titre, and script and style links for jQuery,
        ' KaTeX, nerdamer and MathQuill. Then come the header, the heading and the three buttons
        ' btregenere, btcorrpartiel and btcorr that the script below wires up.
        HtmlFinal = vbCrLf &
"<!DOCTYPE html>" & vbCrLf &
"<html lang=""fr"">" & vbCrLf &
"<head>" & vbCrLf &
"<meta charset=""utf-8"" />" & vbCrLf &
"<link rel=""icon"" href=""ico.jpg"" />" & vbCrLf &
"<meta name=""description"" content=""Mathématiques"">" & vbCrLf &
"<meta name=""keywords"" content=""HTML, CSS, JavaScript,Maths,1Spé,Spécialité,dérivation"">" & vbCrLf &
"<meta name=""author"" content=""Jean Dupont, Établissement Exemple."">" & vbCrLf &
"<meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
"<meta name=""theme-color"" content=""#000000"" />" & vbCrLf &
"   " & vbCrLf &
"<title>" + Titre + "</title>" & vbCrLf &
"    <script src=""jquery-3.5.1.min.js"" charset=""utf-8""></script>" & vbCrLf &
"    <script src=""https://scripts.example/js/katex.min.js"" ></script>" & vbCrLf &
"    <script src=""https://scripts.example/js/nerdamer.core.js""></script>" & vbCrLf &
"    <link rel=""stylesheet"" href=""https://scripts.example/js/katex.min.css"">" & vbCrLf &
"    <script src=""https://scripts.example/js/auto-render.min.js""></script>" & vbCrLf &
"    <link rel=""stylesheet"" type=""text/css"" href=""kickstart.css"" media=""all"" />" & vbCrLf &
" <link rel=""stylesheet"" type=""text/css"" href=""style.css"" media=""all"" />" & vbCrLf &
"       " & vbCrLf &
"    <script type=""text/javascript"" src=""kickstart.js"" ></script>" & vbCrLf &
"  <link rel=""stylesheet"" href=""mathquill.css""/>" & vbCrLf &
"    " & vbCrLf &
"    <script src=""mathquill.min.js""></script>" & vbCrLf &
"    <script src=""https://scripts.example/js/Calculus.js"" ></script>" & vbCrLf &
"    <script src=""https://scripts.example/js/Algebra.js"" ></script>" & vbCrLf &
"   " & vbCrLf &
"    <link rel=""stylesheet"" href=""SaisieMathquill.css""/>" & vbCrLf &
"</head>" & vbCrLf &
"<body id=""corps"">" & vbCrLf &
"<header>" & vbCrLf &
"<!-- Menu Horizontal -->" & vbCrLf &
"<ul class=""menu"">" & vbCrLf &
"<li class=""current""><a href="""">" + Titre + "</a></li>" & vbCrLf &
"</ul>" & vbCrLf &
"</header>" & vbCrLf &
"<main>" & vbCrLf &
"<div class=""grid flex"">" & vbCrLf &
"<div class=""col_12"">" & vbCrLf &
"<h4>" + Titre + "</h4>" & vbCrLf &
"<ul class=""button-bar"">" & vbCrLf &
"<button  id=""btregenere"" class=""medium blue"" >Regénerer l'exercice: .</button>" & vbCrLf &
"<button  id=""btcorrpartiel"" class=""medium blue"" >Cerner les erreurs!</button>" & vbCrLf &
"<button  id=""btcorr"" class=""medium blue"" >Correction détaillée</button>" & vbCrLf &
"</ul><br>" & vbCrLf &
"</div>" & vbCrLf

        ' listage des checkbox et des enoncés

        For Each Key As Integer In Dict.Keys
            ' Counts MathQuill blocks and collects CheckBox and Enoncé keys. Each array is grown
            ' to the new count before the key is stored at the old count, so position 0 gets the
            ' first key.
            If Dict1.Item(Key) = "MathQuill" Then
                NbreMQ += 1
            End If

            If Dict1.Item(Key) = "CheckBox" Then
                NbreCB += 1
                ReDim Preserve CheckB(NbreCB)
                CheckB(posCB) = Key
                posCB += 1

            End If
            If Dict1.Item(Key) = "Enoncé" Then
                NbreEnonce += 1
                ReDim Preserve Enonce(NbreEnonce)
                Enonce(posEnonce) = Key
                posEnonce += 1
            End If

        Next
        'creation du html
        For i = 0 To NoeudMax
            ' One div per top-level node. Its children are visited by rebuilding keys 100*i + j
            ' for j up to the node's child count, so group 1 with two children visits keys 100,
            ' 101 and 102.
            HtmlFinal += "<div class=""col_12"">" & vbCrLf
            For j = 0 To NommaxNoeud(i)
                IndiceDict = 100 * i + j
                If Dict1.Item(IndiceDict) = "Global" Then
                    ScriptFinal += Dict.Item(IndiceDict)
                End If
                ' Group content is raw HTML placed at the top of its div.
                If Dict1.Item(IndiceDict) = "Groupe" Then
                    HtmlFinal += Dict.Item(IndiceDict)
                End If

                ' Enoncé and Correction blocks leave only empty spans here; the generated
                ' functions fill them with affich when the page runs.
                If Dict1.Item(IndiceDict) = "Enoncé" Then
                    HtmlFinal += "<span id=""enonce" + IndiceDict.ToString + """ ></span>" & vbCrLf
                End If

                If Dict1.Item(IndiceDict) = "Correction" Then
                    HtmlFinal += "<span id=""correction" + IndiceDict.ToString + """ ></span>"

                End If

                ' Each MathQuill block gets the answer span that MF turns into a math field, a
                ' calculator button and the keypad container, all suffixed with the key. m counts
                ' them for the script's nbreMQ.
                If Dict1.Item(IndiceDict) = "MathQuill" Then
                    HtmlFinal += "<span id=""MthQ" + IndiceDict.ToString + """></span>" & vbCrLf &
                        "<button  id=""Calc_button" + IndiceDict.ToString + """ class=""small pink"" ><i class=""fa fa-calculator""></i></button>" & vbCrLf
                    m = m + 1
                    HtmlFinal += "<div class=""body-calc"" id=""body-calc" + IndiceDict.ToString + """ /></div>"

                End If
                ' A green check and a red wrench button per CheckBox; afficheerreur shows one of
                ' them after the block's test function runs.
                If Dict1.Item(IndiceDict) = "CheckBox" Then
                    HtmlFinal += "<button Class=""small green"" id=""checkjuste" + IndiceDict.ToString + """><i Class=""fa fa-check""></i></button>" & vbCrLf &
                    "<button class=""small red"" id=""checkfaux" + IndiceDict.ToString + """><i class=""fa fa-wrench""></i></button>" & vbCrLf

                End If
                If Dict1.Item(IndiceDict) = "SelectBox" Then

                    HtmlFinal += Dict.Item(IndiceDict)
                End If
            Next
            HtmlFinal += vbCrLf & "</div><br>" + vbCrLf
        Next

        HtmlFinal += vbCrLf & " </div>" & vbCrLf & " </main>" & vbCrLf & " </body>" & vbCrLf & " </html>" & vbCrLf

        ' The script starts here, with nbreCB holding the CheckBox count. InitialisationSaisiesMQ
        ' gets one keypad-building block per MathQuill key, using the 24 labels in myArr.
        ScriptFinal = "<script type=""text/javascript"">" & vbCrLf &
"      let nbreCB=" + NbreCB.ToString + ";" & vbCrLf & vbCrLf &
"      function InitialisationSaisiesMQ()" & vbCrLf & "    {" & vbCrLf &
"        let myArr= ['7','8','9',""/"",""◄"",'4','5','6',""*"",""^"",'1','2','3','-','√','0','.','+','←','→','(',')','x','↓'];" & vbCrLf &
"        let BoutonSpan;let ss;"
        'creation des boutons pour les saisies Mathquill


        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "MathQuill" Then
                ' Keypad block: a line break goes before every fifth label after the first, giving
                ' rows of 5, 5, 5, 5 and 4. Each span keeps the block key in its index attribute
                ' so buttonsCalcClick knows which math field to write to.
                ScriptFinal += vbCrLf & "ss=document.getElementById('body-calc" + Key.ToString + "');" & vbCrLf &
            "            " & vbCrLf &
            "            for (let i=0;i<myArr.length;i++)" & vbCrLf &
            "                {" & vbCrLf &
            "                if (i%5==0 && i>0){ss.appendChild(document.createElement('br'))}" & vbCrLf &
            "                    BoutonSpan = document.createElement('span');" & vbCrLf &
            "                    BoutonSpan.setAttribute('class','myButton');" & vbCrLf &
            "                    BoutonSpan.setAttribute('index'," + Key.ToString + ");" & vbCrLf &
            "                    BoutonSpan.textContent=myArr[i];" & vbCrLf &
            "                    BoutonSpan.onclick = function () {" & vbCrLf &
            "                        buttonsCalcClick(this.getAttribute('index'),this.innerText);" & vbCrLf &
            "                    };" & vbCrLf &
            "                ss.appendChild(BoutonSpan)" & vbCrLf &
            "                }"
            End If
        Next

        ' MF wraps one MathQuill field on the span "MthQ"+index. MF0 maps block keys to these
        ' wrappers and is filled by init_MathQuill.
        ScriptFinal += "}" & vbCrLf &
"      let MQ = MathQuill.getInterface(2);" & vbCrLf &
"      class MF {" & vbCrLf &
"          constructor(board_Answer_Index){" & vbCrLf &
"              this.index=board_Answer_Index;" & vbCrLf &
"              this.answerSpan = document.getElementById(""MthQ""+board_Answer_Index);" & vbCrLf &
"              this.answerMathField = MQ.MathField(this.answerSpan," & vbCrLf &
"                  {" & vbCrLf &
"                      spaceBehavesLikeTab: true," & vbCrLf &
"                      leftRightIntoCmdGoes: 'up'," & vbCrLf &
"                      restrictMismatchedBrackets: true," & vbCrLf &
"                      sumStartsWithNEquals: true," & vbCrLf &
"                      supSubsRequireOperand: true," & vbCrLf &
"                      charsThatBreakOutOfSupSub: '+-=<>'," & vbCrLf &
"                      autoSubscriptNumerals: true," & vbCrLf &
"                      autoCommands: 'sqrt'," & vbCrLf &
"                      autoOperatorNames: 'sin cos etc'," & vbCrLf &
"                  });" & vbCrLf &
"          }" & vbCrLf &
"      }" & vbCrLf &
"      var MF0 = {};" & vbCrLf &
 "function init_MathQuill(){"
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "MathQuill" Then
                ' One wrapper per MathQuill key, so MF0[key] exists for buttonsCalcClick and
                ' enteredMath.
                ScriptFinal += "MF0[" + Key.ToString + "]=new MF(" + Key.ToString + ");"
            End If
        Next
        ScriptFinal += "}"
        ' creation de la gestion des boutons calculatrice
        For Each Key As Integer In Dict.Keys
            ' click_calc is written again for each key with the same body; only the listener
            ' differs, binding Calc_buttonKEY to body-calcKEY.
            If Dict1.Item(Key) = "MathQuill" Then
                ' Each click shows the clicked body if it is hidden and hides it otherwise, so each
                ' calculator keeps its own state.
                ScriptFinal += vbCrLf & "function click_calc(ss)" & vbCrLf &
            "         {" & vbCrLf &
            "           if (ss.style.display==='none'){ss.style.display='block'}" & vbCrLf &
            "            else {ss.style.display='none'}}" & vbCrLf &
            "button = document.getElementById('Calc_button" + Key.ToString + "');" & vbCrLf &
            "button.addEventListener('click', event => {" & vbCrLf & vbCrLf &
            "  click_calc(document.getElementById('body-calc" + Key.ToString + "'));" & vbCrLf &
            "});"
            End If

        Next
        ' buttonsCalcClick turns a keypad label into MathQuill input. "/" inserts an empty
        ' fraction and moves the cursor into it, "√" and "^" start commands, the arrows and "◄"
        ' send keystrokes, and other labels are written as text. rmid renders $ and \( \) inline
        ' and $$ and \[ \] as display math inside the given element.
        ScriptFinal += " " & vbCrLf & vbCrLf &
"      function buttonsCalcClick(boardNum,value) {" & vbCrLf & vbCrLf &
"          let answerMF=MF0[boardNum].answerMathField;" & vbCrLf &
"          answerMF.focus();" & vbCrLf &
"          if (value==""/"")" & vbCrLf &
"          {" & vbCrLf &
"              answerMF.write('\\frac{}{}' );answerMF.keystroke('Left')" & vbCrLf &
"          }" & vbCrLf &
"          else if (value==""√"")" & vbCrLf &
"          {" & vbCrLf &
"              answerMF.cmd('\\sqrt' )" & vbCrLf &
"          }" & vbCrLf &
"          else if (value==""^"")" & vbCrLf &
" {answerMF.cmd(""^"")}" & vbCrLf &
"else if (value==""←"")" & vbCrLf &
"{answerMF.keystroke('Left')}" & vbCrLf &
"else if (value==""→"")" & vbCrLf &
"{answerMF.keystroke('Right')}" & vbCrLf &
"else if (value==""◄"")" & vbCrLf &
"{answerMF.keystroke('Backspace')}" & vbCrLf &
"else if (value==""↓"")" & vbCrLf &
"{answerMF.keystroke('Down')}" & vbCrLf &
" else  if (value !==""à""){" & vbCrLf &
"answerMF.write(value+"""")" & vbCrLf &
"}" & vbCrLf &
"}" & vbCrLf &
"function rmid(id)  {" & vbCrLf &
" renderMathInElement(document.getElementById(id),{" & vbCrLf &
"delimiters: [" & vbCrLf &
"{left: ""$$"", right: ""$$"", display: true}," & vbCrLf &
"{left: ""\\["", right: ""\\]"", display: true}," & vbCrLf &
"{left: ""$"", right: ""$"", display: false}," & vbCrLf &
"{left: ""\\("", right: ""\\)"", display: false}" & vbCrLf &
"]" & vbCrLf &
"})" & vbCrLf &
"}" &
"function getRandomInt(max) {" & vbCrLf &
"return Math.floor(Math.random() * Math.floor(max))" & vbCrLf &
"}" & vbCrLf &
"function hide_checkbox(){" & vbCrLf

        ' hide_checkbox hides each green check button, then hides the first nbreMQ elements of
        ' class body-calc so keypads start closed.
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "CheckBox" Then
                ScriptFinal += "$('#checkjuste" + Key.ToString + "').hide();" & vbCrLf
            End If


        Next
        ScriptFinal += vbCrLf & "let calcBodies = document.getElementsByClassName('body-calc');" & vbCrLf &
        "for (let compt=0;compt<nbreMQ;compt++)" & vbCrLf &
        "{" & vbCrLf &
        " calcBodies[compt].style.display='none';" & vbCrLf &
        "}}" & vbCrLf &
        "$('#btregenere').click" & vbCrLf &
        "(" & vbCrLf &
        "function(){" & vbCrLf &
        "initialisation();" & vbCrLf
        ' Collects calls for the regenerate button in key order. JsScript functions run first,
        ' then corrections and statements; KaTeX then renders the body and corrections are hidden
        ' again.
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "Enoncé" Then
                Senonce += "enonce" + Key.ToString + "();" + vbCrLf
            End If
            If Dict1.Item(Key) = "Correction" Then
                Scorrection += "correction" + Key.ToString + "();" + vbCrLf
            End If
            If Dict1.Item(Key) = "JsScript" Then
                Sjscript += "JsScript" + Key.ToString + "();" + vbCrLf
            End If
        Next
        ScriptFinal += Sjscript + Scorrection + Senonce + vbCrLf +
         "rmid('corps');" & vbCrLf &
         "correction_hide();" & vbCrLf &
         "}" & vbCrLf &
         ");" & vbCrLf &
         "$('#btcorrpartiel').click" & vbCrLf &
         "(" & " function()" & vbCrLf &
         "{" & vbCrLf
        ' Each CheckBox's test function result is passed to afficheerreur together with its key.
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "CheckBox" Then
                ScriptFinal += "afficheerreur(" + Key.ToString + ",test" + Key.ToString + "());" & vbCrLf
            End If
        Next
        ' wwdrap starts at 1, so the first click makes it -1 and shows the corrections; the next
        ' click makes it 1 and hides them.
        ScriptFinal += vbCrLf & "}" & vbCrLf &
        ");" & vbCrLf &
        "$('#btcorr').click" & vbCrLf &
        "(function()" & vbCrLf &
        "{wwdrap=-wwdrap;" & vbCrLf &
        "if (wwdrap===-1){" & vbCrLf &
        "correction_show()" & vbCrLf &
        "}else {correction_hide()}}" & vbCrLf &
        ");" & vbCrLf &
        "function correction_hide(){"
        ScorrectionShow = ""

        ' Writes correction_hide directly and collects the matching show calls in ScorrectionShow,
        ' so both functions cover the same spans.
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "Correction" Then
                ScriptFinal += "$('#correction" + Key.ToString + "').hide();" & vbCrLf
                ScorrectionShow += "$('#correction" + Key.ToString + "').show();" & vbCrLf
            End If
        Next
        ScriptFinal += "}" & vbCrLf &
"      " & vbCrLf &
"function correction_show(){"
        ' initialisation hides check buttons and keypads, creates the math fields and runs each
        ' JsScript function; it runs at page load and at each regeneration.
        ScriptFinal += ScorrectionShow + "}" & vbCrLf &
                "          " & vbCrLf &
                "      " & vbCrLf &
                "function initialisation(){" & vbCrLf &
                 "hide_checkbox();" & vbCrLf &
                 "init_MathQuill();"
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "JsScript" Then
                ScriptFinal += "JsScript" + Key.ToString + "();"
            End If

        Next
        ' afficheerreur shows the green button when test is true and the red one otherwise.
        ' enteredMath returns the LaTeX typed in the MathQuill field of the given key. nbreMQ is
        ' m, the MathQuill block count.
        ScriptFinal += vbCrLf & "}" & vbCrLf &
        "function afficheerreur(boardnum,test){" & vbCrLf &
        "if (test)" & vbCrLf &
        "{" & vbCrLf &
        "$('#checkjuste'+boardnum).show();$('#checkfaux'+boardnum).hide();" & vbCrLf &
        "}" & vbCrLf &
        "else" & vbCrLf &
        "{" & vbCrLf &
        " $('#checkjuste'+boardnum).hide();$('#checkfaux'+boardnum).show();" & vbCrLf &
        "}" & vbCrLf &
        "}" & vbCrLf &
        "function enteredMath(boardNum){" & vbCrLf &
        "return MF0[boardNum].answerMathField.latex();}" & vbCrLf &
        "let nbreMQ =" + m.ToString + vbCrLf &
        "let wwdrap=1;" & vbCrLf

        ' Emits one function per Enoncé and Correction: the block text runs first, then its affich
        ' value goes into the matching span as HTML. A CheckBox block becomes test+key, whose body
        ' starts with test=true and returns test after the block code.
        For Each Key As Integer In Dict.Keys

            If Dict1.Item(Key) = "Enoncé" Then
                ScriptFinal += "    function enonce" + Key.ToString + "()" & vbCrLf +
                   "      {" & Dict.Item(Key) & vbCrLf &
                   "$('#enonce" + Key.ToString() + "').html(affich);}" + vbCrLf
            End If
            If Dict1.Item(Key) = "Correction" Then
                ScriptFinal += "    function correction" + Key.ToString + "()" & vbCrLf +
                   "      {" & Dict.Item(Key) & vbCrLf &
                   "$('#correction" + Key.ToString() + "').html(affich);}" + vbCrLf
            End If
            If Dict1.Item(Key) = "CheckBox" Then
                ScriptFinal += "    function test" + Key.ToString + "()" & vbCrLf +
                   "      {" & "let test=true;" & vbCrLf & Dict.Item(Key) & vbCrLf &
                    "return test}" & vbCrLf
            End If

        Next
        ' Global block text goes in as top-level script, followed by one JsScript+key function
        ' wrapping each JsScript block.
        ScriptFinal += Dict.Item(0) & vbCrLf
        For Each Key As Integer In Dict.Keys
            If Dict1.Item(Key) = "JsScript" Then
                ScriptFinal += "function JsScript" & Key.ToString + "(){" & vbCrLf &
                    Dict.Item(Key) & vbCrLf &
                     "}"
            End If
        Next
        ' Load-time order: keypads are built and the page is initialised, then statements and
        ' corrections are filled. KaTeX renders the body, and corrections stay hidden until btcorr
        ' is clicked.
        ScriptFinal += vbCrLf & "InitialisationSaisiesMQ();" & vbCrLf & "initialisation();"
        For Each Key In Dict.Keys
            If Dict1.Item(Key) = "Enoncé" Then
                ScriptFinal += "enonce" & Key.ToString + "();" + vbCrLf
            End If
            If Dict1.Item(Key) = "Correction" Then
                ScriptFinal += "correction" & Key.ToString + "();" + vbCrLf
            End If
        Next
        ScriptFinal += vbCrLf & "'use strict';" & vbCrLf &
        " rmid('corps');" & vbCrLf &
        " correction_hide();" + vbCrLf +
      "  </script>" + vbCrLf


        ' The old test.html is deleted first because the writer below opens the file in append
        ' mode.
        File.Delete(FolderBrowserDialog1.SelectedPath + "\" + "test.html")
        Dim sr As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FolderBrowserDialog1.SelectedPath + "\" + "test.html", True)
        sr.WriteLine(HtmlFinal + ScriptFinal)
        sr.Close()

        ' Copies the contents of the program's js and css folders into the output folder,
        ' overwriting files with the same names, then opens test.html with the system's default
        ' handler.
        My.Computer.FileSystem.CopyDirectory(My.Computer.FileSystem.CurrentDirectory() + "\" + "js", FolderBrowserDialog1.SelectedPath.ToString(), True)
        My.Computer.FileSystem.CopyDirectory(My.Computer.FileSystem.CurrentDirectory() + "\" + "css", FolderBrowserDialog1.SelectedPath.ToString(), True)
        System.Diagnostics.Process.Start(FolderBrowserDialog1.SelectedPath.ToString & "\" + "test.html")


    End Sub

    ''' <summary>
    ''' Writes the tree and both dictionaries to path, one record per line. Each line starts with a
    ''' marker that LoadTree matches: tree records first, then content and type for every key, then
    ''' "&amp;FIN".
    ''' </summary>
    Private Sub SaveTree(ByVal path)
        Dim sb As New System.Text.StringBuilder()
        Dim nextNode As TreeNode

        For Each nextNode In TreeView1.Nodes
            BuildTreeString(nextNode, sb)
        Next
        For Each iKey In Dict.Keys
            save_dict(iKey, sb)
        Next
        sb.Append("&" & "FIN")
        sb.Append(Environment.NewLine)
        File.WriteAllText(path, sb.ToString())
    End Sub

    ''' <summary>
    ''' Writes one top-level node as "&amp;~" text, "&amp;?" tag and "&amp;#" colour as an ARGB
    ''' integer. For each child it writes a bare "&amp;/" line and three "&amp;/" lines for text
    ''' ("&amp;"), tag ("°") and colour ("|"), then "&amp;_" to close the node. Only one level of
    ''' children is written.
    ''' </summary>
    Private Sub BuildTreeString(ByVal rootNode As TreeNode, ByRef buffer As System.Text.StringBuilder)
        Dim nr As TreeNode
        buffer.Append("&~" + rootNode.Text) : buffer.Append(Environment.NewLine)
        buffer.Append("&?" & rootNode.Tag) : buffer.Append(Environment.NewLine)
        buffer.Append("&#" & rootNode.ForeColor.ToArgb()) : buffer.Append(Environment.NewLine)
        For Each nr In rootNode.Nodes
            buffer.Append("&/") : buffer.Append(Environment.NewLine)
            buffer.Append("&/" & "&" + nr.Text) : buffer.Append(Environment.NewLine)
            buffer.Append("&/" & "°" & nr.Tag) : buffer.Append(Environment.NewLine)
            buffer.Append("&/" & "|" & nr.ForeColor.ToArgb()) : buffer.Append(Environment.NewLine)

        Next
        buffer.Append("&_") : buffer.Append(Environment.NewLine)

    End Sub

    ''' <summary>
    ''' Writes "&amp;D" plus the four-digit key and its content, then "&amp;E" plus the key and its
    ''' type. Content may span several lines; LoadTree finds its end by the "&amp;E" line that
    ''' follows. Examples: 7 gives "0007" and 102 gives "0102".
    ''' </summary>
    Private Sub save_dict(ByVal iKey As Integer, ByRef buffer As System.Text.StringBuilder)
        Dim str As String
        If iKey = 0 Then
            str = "0000"
        ElseIf iKey < 10 Then
            str = "000" + iKey.ToString
        ElseIf iKey < 100 Then
            str = "00" + iKey.ToString
        ElseIf iKey < 1000 Then
            str = "0" + iKey.ToString
        ElseIf str < 10000 Then
            str = iKey.ToString
        End If
        buffer.Append("&D" + str & Dict(iKey))
        buffer.Append(Environment.NewLine)

        buffer.Append("&E" + str & Dict1(iKey))
        buffer.Append(Environment.NewLine)

    End Sub

    ''' <summary>
    ''' Replaces the tree and both dictionaries with a file written by SaveTree. A scratch node
    ''' collects each top-level node's text, tag, colour and children until "&amp;_" adds a copy of
    ''' it to TreeView1. NoeudMax and NommaxNoeud are rebuilt from the node and child counts so
    ''' insertion keeps numbering after the loaded blocks.
    ''' </summary>
    Private Sub LoadTree(ByVal path, ByVal dictContenus, ByVal dictTypes)
        Dim dummy As New TreeNode()
        dummy.Text = ""
        dummy.Tag = "00.00"
        dummy.ForeColor = Color.Black
        Dim retArray As List(Of String)
        Dim i As Integer
        Dim j As Integer
        Dim s As String
        Dim contenu As String

        retArray = File.ReadAllLines(path).ToList

        dictContenus.RemoveAll()

        dictTypes.RemoveAll()
        TreeView1.Nodes.Clear()
        ' Starts at -1 so the first "&~" record brings it to 0 for the global node.
        NoeudMax = -1
        NommaxNoeud = Nothing
        ' Every line is tested except the continuation lines of a multi-line "&D" block. Markers
        ' are matched at the start of the line only, so block code holding "&#", "&E" or another
        ' marker, such as an HTML entity, is not read back as a record.
        For i = 0 To retArray.Count - 1
            If retArray(i).StartsWith("&~") Then
                dummy.Text = retArray(i).Replace("&~", "")

                NoeudMax += 1
                ' ReDim Preserve on the Nothing array creates it; each node's counter starts at 0
                ' and rises once per child.
                ReDim Preserve NommaxNoeud(NoeudMax)
            ElseIf retArray(i).StartsWith("&?") Then
                dummy.Tag = retArray(i).Replace("&?", "")

            ElseIf retArray(i).StartsWith("&#") Then
                ' The colour text is converted implicitly to the ARGB integer written by
                ' BuildTreeString.
                dummy.ForeColor = Color.FromArgb(retArray(i).Replace("&#", ""))

            ElseIf retArray(i).StartsWith("&/") Then
                ' The bare "&/" separator line matches none of these branches and is skipped.
                If retArray(i).StartsWith("&/" & "&") Then
                    dummy.Nodes.Add(retArray(i).Replace("&/" & "&", ""))
                    NommaxNoeud(NoeudMax) += 1
                ElseIf retArray(i).StartsWith("&/" & "°") Then
                    dummy.LastNode.Tag = retArray(i).Replace("&/" & "°", "")

                ElseIf retArray(i).StartsWith("&/" & "|") Then
                    dummy.LastNode.ForeColor = Color.FromArgb(retArray(i).Replace("&/" & "|", ""))

                End If


            ElseIf retArray(i).StartsWith("&E") Then
                s = retArray(i).Replace("&E", "")

                ' Example: "&E0102MathQuill" leaves "0102MathQuill"; the first four characters
                ' give key 102 and the rest gives the type.
                dictTypes(Val(Strings.Left(s, 4))) = Strings.Right(s, Len(s) - 4)


            ElseIf retArray(i).StartsWith("&_") Then
                ' A clone is added so the scratch node can be cleared and reused; the next node's
                ' records overwrite its text, tag and colour.
                TreeView1.Nodes.Add(dummy.Clone())
                dummy.Remove()
                dummy.Nodes.Clear()
            ElseIf retArray(i).StartsWith("&D") Then
                j = i + 1
                s = retArray(i).Replace("&D", "")
                ' The first line's content follows the four key digits: "&D0001let a=1;" gives key
                ' 1 and content "let a=1;".
                contenu = Strings.Right(s, Len(s) - 4)
                ' The block's text ends at its "&E" line, which save_dict always writes right
                ' after "&D". A content line that starts with "&" is kept, and the outer loop
                ' resumes at the "&E" line.
                While Not retArray(j).StartsWith("&E" & Strings.Left(s, 4))
                    contenu = contenu + vbCrLf + retArray(j)
                    j = j + 1
                End While
                dictContenus(Val(Strings.Left(s, 4))) = contenu
                i = j - 1

            End If

        Next
    End Sub

    ''' <summary>
    ''' Reads test.gen from the folder chosen with Browse into Dict and Dict1.
    ''' </summary>
    Private Sub Charger_Click(sender As Object, e As EventArgs) Handles charger.Click
        LoadTree(FolderBrowserDialog1.SelectedPath.ToString + "\" + "test.gen", Dict, Dict1)
    End Sub

    ''' <summary>
    ''' File.WriteAllText replaces any existing file, so the last SaveTree call leaves test.gen
    ''' holding the current tree and blocks.
    ''' </summary>
    Private Sub Sauvegarder_Click(sender As Object, e As EventArgs) Handles Sauvegarder.Click

        If My.Computer.FileSystem.FileExists(FolderBrowserDialog1.SelectedPath.ToString + "\" + "test.gen") Then
            My.Computer.FileSystem.DeleteFile(FolderBrowserDialog1.SelectedPath.ToString + "\" + "test.gen")
            SaveTree(FolderBrowserDialog1.SelectedPath.ToString + "\" + "test.gen")
        End If
        SaveTree(FolderBrowserDialog1.SelectedPath.ToString + "\" + "test.gen")


    End Sub
End Class
