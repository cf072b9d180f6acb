' Implements a rich-text editor form built on RichTextBox1. Toolbar buttons, menus and keyboard
' shortcuts all act on the current selection, and RichTextBox1_SelectionChanged refreshes the
' toolbar to match the selection. The file routines load and write RTF or plain text, and _path
' holds the current file. The textrtf property holds a snapshot of the document's RTF, taken by
' the Save, Save As and close buttons. Button1 compares oldtext with the current RTF before
' closing.
Imports System.IO



Public Class frmEditor

    

    ''' <summary>
    ''' Path of the file last opened or saved. It is empty after Clear, so Save(False) then asks for
    ''' a file name.
    ''' </summary>
    Private _path As String = ""
    Private checkprint As Integer = 0
    Private newtext As String
    ''' <summary>
    ''' Line break used to build the multi-line message box texts.
    ''' </summary>
    Private nl As String = vbCrLf

    ''' <summary>
    ''' RTF text that Button1_Click compares against RichTextBox1.Rtf to decide whether to ask about
    ''' unsaved changes. Formatting-only edits also count as changes.
    ''' </summary>
    Public oldtext As String = ""

    ''' <summary>
    ''' Holds the RTF snapshot taken by Save(True), mnuSave, Button2 and a Yes answer in Button1.
    ''' The editor itself never reads it back.
    ''' </summary>
    Public Property textrtf() As String
        Get
            Return newtext
        End Get
        Set(ByVal value As String)
            newtext = value
        End Set
    End Property

    'FORMATTING TOOLBAR AND MENU''
#Region "Formatting"
    ''''''''''''''''''''''''''''''''
    ''Formatting Options Toolbar'''
    ''''''''''''''''''''''''''''''''
#Region "btnBold"
    ''' <summary>
    ''' FontStyle is a flag set in which Bold is 1, so subtracting or adding 1 clears or sets only
    ''' the bold bit. For example, Style 3 (Bold plus Italic) becomes 2 (Italic only).
    ''' </summary>
    Private Sub btnBold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBold.Click


        ' For a selection that mixes fonts, SelectionFont is Nothing, so reading ff.Bold throws
        ' inside the Try and nothing changes.
        Dim ff As Font = RichTextBox1.SelectionFont
        Try
            Dim ffs As FontStyle
            If ff.Bold Then
                ffs = ff.Style - 1
            Else
                ffs = ff.Style + 1
            End If
            RichTextBox1.SelectionFont = New Font(ff.FontFamily, ff.Size, ffs)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnItalic"
    ''' <summary>
    ''' Same toggle as btnBold_Click, using Italic's flag value 2. For example, Style 1 (Bold)
    ''' becomes 3 (Bold plus Italic).
    ''' </summary>
    Private Sub btnItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItalic.Click


        Dim ff As Font = RichTextBox1.SelectionFont
        Try
            Dim ffs As FontStyle
            If ff.Italic Then
                ffs = ff.Style - 2
            Else
                ffs = ff.Style + 2
            End If
            RichTextBox1.SelectionFont = New Font(ff.FontFamily, ff.Size, ffs)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnStrikeThrough"
    ''' <summary>
    ''' Strikeout is flag value 8, so the style moves by 8. For example, Style 2 (Italic) becomes
    ''' 10.
    ''' </summary>
    Private Sub btnStrikeThrough_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStrikeThrough.Click

        Dim ff As Font = RichTextBox1.SelectionFont
        Try
            Dim ffs As FontStyle
            If ff.Strikeout Then
                ffs = ff.Style - 8
            Else
                ffs = ff.Style + 8
            End If
            RichTextBox1.SelectionFont = New Font(ff.FontFamily, ff.Size, ffs)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnUnderline"
    ''' <summary>
    ''' Underline is flag value 4, so the style moves by 4. For example, Style 5 (Bold plus
    ''' Underline) becomes 1.
    ''' </summary>
    Private Sub btnUnderline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnderline.Click

        Dim ff As Font = RichTextBox1.SelectionFont
        Try
            Dim ffs As FontStyle
            If ff.Underline Then
                ffs = ff.Style - 4
            Else
                ffs = ff.Style + 4
            End If
            RichTextBox1.SelectionFont = New Font(ff.FontFamily, ff.Size, ffs)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnAlignLeft"
    ''' <summary>
    ''' The three alignment handlers set only the paragraph alignment. The checked state of the
    ''' matching button is set later by RichTextBox1_SelectionChanged.
    ''' </summary>
    Private Sub btnAlignLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlignLeft.Click
        Try
            RichTextBox1.SelectionAlignment = HorizontalAlignment.Left
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnAlignRight"
    Private Sub btnAlignRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlignRight.Click
        Try
            RichTextBox1.SelectionAlignment = HorizontalAlignment.Right
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnAlignCenter"
    Private Sub btnAlignCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlignCenter.Click
        Try
            RichTextBox1.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "btnBulletedList"
    Private Sub btnBulletedList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBulletedList.Click
        Try
            ' The selection's SelectionBullet drives the toggle, and the button's Checked state
            ' follows it. SelectionChanged does not update this button.
            If RichTextBox1.SelectionBullet Then
                btnBulletedList.Checked = False
                RichTextBox1.SelectionBullet = False
            Else
                btnBulletedList.Checked = True
                RichTextBox1.SelectionBullet = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "cmbFontName"
    Private Sub cmbFontName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontName.Click


    End Sub
    ''' <summary>
    ''' Enter in the font name box applies the typed name with the size from cmbFontSize. The
    ''' two-argument Font constructor gives the Regular style, so bold, italic and other styles on
    ''' the selection are replaced.
    ''' </summary>
    Private Sub cmbFontName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbFontName.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' An empty or non-numeric size makes CInt throw; the font is then left as it is.
            Try
                RichTextBox1.SelectionFont = New Font(cmbFontName.Text, CInt(cmbFontSize.Text))
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Applies the chosen font name with the current size box value, again in the Regular style. A
    ''' non-numeric size or an unknown name throws and is ignored.
    ''' </summary>
    Private Sub cmbFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontName.SelectedIndexChanged

        Try
            RichTextBox1.SelectionFont = New Font(cmbFontName.Text, CInt(cmbFontSize.Text))
        Catch ex As Exception
        End Try


    End Sub
#End Region
#Region "cmbFontSize"
    ''' <summary>
    ''' Enter in the size box rebuilds the selection font from both combo boxes.
    ''' </summary>
    Private Sub cmbFontSize_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbFontSize.KeyUp

        ' Font Size Changed
        If e.KeyCode = Keys.Enter Then
            Try
                RichTextBox1.SelectionFont = New Font(cmbFontName.Text, CInt(cmbFontSize.Text))
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub cmbFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontSize.SelectedIndexChanged

        ' Unlike the other font handlers, this call has no Try, so an exception from CInt or the
        ' Font constructor reaches the caller.
        RichTextBox1.SelectionFont = New Font(cmbFontName.Text, CInt(cmbFontSize.Text))

    End Sub
#End Region
    ''''''''''''''''''''
    ''Main Toolbar'''''
    ''''''''''''''''''''
#Region "btnUndo"
    ''' <summary>
    ''' The toolbar and the Edit menu handlers call the same RichTextBox methods, so the two paths
    ''' behave the same way.
    ''' </summary>
    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        RichTextBox1.Undo()
    End Sub
#End Region
#Region "btnRedo"
    Private Sub btnRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        RichTextBox1.Redo()
    End Sub
#End Region
#Region "btnCut"
    Private Sub btnCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.Click
        RichTextBox1.Cut()
    End Sub
#End Region
#Region "btnPaste"
    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        RichTextBox1.Paste()
    End Sub
#End Region
#Region "btnCopy"
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        RichTextBox1.Copy()
    End Sub
#End Region


#Region "Insert Menu"
#Region "Functions"
    ''' <summary>
    ''' Returns the chosen image path, or "" when the dialog is cancelled. mnuInsertPicture_Click
    ''' tests for that empty value.
    ''' </summary>
    Private Function getImagePath() As String
        Dim fileD As New System.Windows.Forms.OpenFileDialog

        fileD.Multiselect = False
        fileD.ShowReadOnly = False
        fileD.RestoreDirectory = True
        fileD.ReadOnlyChecked = False
        fileD.Filter = "Images|*.png;*.bmp;*.jpg;*.jpeg;*.gif;*.tif;*.tiff;*.wmf;*.emf"
        If fileD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return fileD.FileName
        Else
            Return ""
        End If
    End Function
#End Region
#Region "mnuInsertPicture"
    ''' <summary>
    ''' Inserts an image by putting it on the clipboard and pasting it. The clipboard's earlier data
    ''' object is saved first and restored afterwards.
    ''' </summary>
    Private Sub mnuInsertPicture_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPicture.Click
        Dim path As String = getImagePath()
        If path <> "" Then
            ' Image.FromFile keeps the file open until the image is disposed, which happens after
            ' the paste.
            Dim imag As Image = Image.FromFile(path)
            ' Restoring this object afterwards lets the user's clipboard content survive the
            ' insert.
            Dim ido As Object = Clipboard.GetDataObject()
            Clipboard.SetImage(imag)
            RichTextBox1.Paste()
            imag.Dispose()
            Clipboard.SetDataObject(ido)
        End If
    End Sub
#End Region
#Region "cmbDateTimeFormats"
    Private Sub cmbDateTimeFormats_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDateTimeFormats.SelectedIndexChanged
        ' Appends the chosen text as a new line at the end of the document, not at the caret.
        ' Closing the Insert drop-down afterwards dismisses the menu that hosts the combo box.
        RichTextBox1.AppendText(Environment.NewLine & cmbDateTimeFormats.SelectedItem.ToString)
        mnuInsert.DropDown.Close()
    End Sub
#End Region
#End Region
#Region "Format Menu"
#Region "Functions"
    ''' <summary>
    ''' Opens a font dialog that starts from initFont and shows the effects options. Color is
    ''' hidden, so the selection's text color is left alone.
    ''' </summary>
    Private Function GetFont(ByVal initFont As Font) As Font
        Dim DialogFont As New FontDialog
        DialogFont.Font = initFont
        DialogFont.AllowSimulations = True
        DialogFont.AllowVectorFonts = True
        DialogFont.AllowVerticalFonts = True
        DialogFont.FontMustExist = True
        DialogFont.ShowHelp = False
        DialogFont.ShowEffects = True
        DialogFont.ShowColor = False
        DialogFont.ShowApply = False
        DialogFont.FixedPitchOnly = False


        ' Cancel returns initFont, so the selection keeps its font. initFont is Nothing for a
        ' mixed-font selection, so callers check the result before assigning it.
        If DialogFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return DialogFont.Font
        Else
            Return initFont
        End If
    End Function
    ''' <summary>
    ''' Returns the picked color, or initColor on Cancel. Callers therefore assign the result
    ''' unconditionally, and a cancelled dialog reassigns the same color.
    ''' </summary>
    Private Function GetColor(ByVal initColor As Color) As Color
        Dim DialogColor As New ColorDialog
        DialogColor.Color = initColor
        DialogColor.AllowFullOpen = True
        DialogColor.AnyColor = True
        DialogColor.FullOpen = True
        DialogColor.ShowHelp = False
        DialogColor.SolidColorOnly = False
        If DialogColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return DialogColor.Color
        Else
            Return initColor
        End If
    End Function
#End Region
#Region "mnuFont"
    ''' <summary>
    ''' A cancelled dialog returns the selection's own font. A mixed selection passes Nothing and
    ''' gets Nothing back on Cancel, which the check skips.
    ''' </summary>
    Private Sub mnuFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFont.Click
        Dim f As Font = GetFont(RichTextBox1.SelectionFont)
        If f IsNot Nothing Then RichTextBox1.SelectionFont = f
    End Sub
#End Region
#Region "mnuColors"
    Private Sub mnuColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColors.Click


    End Sub
#End Region
#End Region
#Region "View Menu"
#Region "mnuMainToolbar"
    ''' <summary>
    ''' Toggles the main toolbar and keeps the menu check mark in step with its visibility.
    ''' </summary>
    Private Sub mnuMainToolbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainToolbar.Click
        If Toolbox_Main.Visible = True Then
            mnuMainToolbar.Checked = False
            Toolbox_Main.Visible = False
        Else
            mnuMainToolbar.Checked = True
            Toolbox_Main.Visible = True
        End If
    End Sub
#End Region
#Region "mnuRuler"
    ''' <summary>
    ''' This menu item shows or hides the formatting toolbar, and its check mark follows that
    ''' toolbar's visibility.
    ''' </summary>
    Private Sub mnuRuler_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRuler.Click
        If Toolbox_Formatting.Visible = True Then
            mnuRuler.Checked = False
            Toolbox_Formatting.Visible = False
        Else
            mnuRuler.Checked = True
            Toolbox_Formatting.Visible = True
        End If
    End Sub
#End Region
#End Region
#Region "Edit Menu"
#Region "mnuUndo"
    Private Sub mnuUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        RichTextBox1.Undo()
    End Sub
#End Region
#Region "mnuRedo"
    Private Sub mnuRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRedo.Click
        RichTextBox1.Redo()
    End Sub
#End Region
#Region "mnuCut"
    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        RichTextBox1.Cut()
    End Sub
#End Region
#Region "mnuPaste"
    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        RichTextBox1.Paste()
    End Sub
#End Region
#Region "mnuCopy"
    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        RichTextBox1.Copy()
    End Sub
#End Region
#Region "mnuFind"
    ''' <summary>
    ''' The search form is held as Object, so txtFindThis and Caller are resolved at run time. The
    ''' selected text seeds the search box, and Show(Me) makes this form the owner.
    ''' </summary>
    Private Sub mnuFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        Dim zoek As Object = New frmSök
        zoek.txtFindThis.Text = RichTextBox1.SelectedText
        zoek.Caller = Me
        zoek.Show(Me)
    End Sub
#End Region
#End Region

#Region "File Menu"
#Region "Clear"
    ''' <summary>
    ''' Empties the document and forgets the file path. Collapsing the selection to 0 first means
    ''' the indent resets apply to the now-empty first paragraph.
    ''' </summary>
    Public Sub Clear()
        _path = ""
        RichTextBox1.Clear()
        RichTextBox1.Select(0, 0)
        RichTextBox1.SelectionIndent = 0
        RichTextBox1.SelectionRightIndent = 0
        RichTextBox1.SelectionHangingIndent = 0
    End Sub
#End Region
#Region "Open"
    ''' <summary>
    ''' With no argument, the user picks a file. A cancelled dialog returns "", which leaves the
    ''' current document untouched.
    ''' </summary>
    Public Sub Open(Optional ByVal fil As String = "")
        Select Case fil
            Case Is = ""
                fil = GetFilePath()
        End Select
        If Not fil = "" Then
            ' Clear runs before loading, so indents and the old path do not carry over into the
            ' new content.
            Clear()
            Try
                ' Setting Rtf throws when the text is not valid RTF, and the catch then loads the
                ' same file as plain text. A .txt file therefore still opens.
                RichTextBox1.Rtf = System.IO.File.ReadAllText(fil, System.Text.Encoding.Default)
            Catch ex As Exception

                RichTextBox1.Text = System.IO.File.ReadAllText(fil, System.Text.Encoding.Default)
            End Try
            ' The path is recorded only after a load that did not throw, so Save(False) writes
            ' back to this file.
            _path = fil
        End If
    End Sub
#End Region
#Region "GetFilePath"
    ''' <summary>
    ''' Offers RTF and TXT filters. It returns "" on Cancel, which Open treats as "do nothing".
    ''' </summary>
    Private Function GetFilePath() As String
        Dim fileD As New System.Windows.Forms.OpenFileDialog

        fileD.Multiselect = False
        fileD.RestoreDirectory = True
        fileD.ShowReadOnly = False
        fileD.ReadOnlyChecked = False
        fileD.Filter = "RTF (*.rtf)|*.rtf|TXT (*.txt)|*.txt"
        If fileD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return fileD.FileName
        Else
            Return ""
        End If
    End Function
#End Region
#Region "New Menu and Toolbar"
#Region "Toolbar"
    ''' <summary>
    ''' Asks a Yes/No question and clears the document only on Yes. mnuNew_Click repeats the same
    ''' steps for the menu.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click

        Dim Message As String = "Eventuella anteckningar gjorda kommer raderas." & nl & nl & "Vill Ni fortsätta?"
        Dim Title As String = "Ny text"
        Dim Result As MsgBoxResult = MsgBox(Message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Title)

        If Result = MsgBoxResult.Yes Then
            Clear()
        End If

    End Sub

#End Region
#Region "Menu"

    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click

        Dim Message As String = "Eventuella anteckningar gjorda kommer raderas." & nl & nl & "Vill Ni fortsätta?"
        Dim Title As String = "Ny text"
        Dim Result As MsgBoxResult = MsgBox(Message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Title)

        If Result = MsgBoxResult.Yes Then
            Clear()
        End If


    End Sub
#End Region
#End Region
#Region "SaveAs"

    ''' <summary>
    ''' Save dialog counterpart of GetFilePath. It returns "" on Cancel, and Save then writes
    ''' nothing.
    ''' </summary>
    Private Function SetFilePath() As String
        Dim fileD As New SaveFileDialog
        fileD.Filter = "RTF (*.rtf)|*.rtf|TXT (*.txt)|*.txt"
        If fileD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Return fileD.FileName
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Chooses the write format from the extension, ignoring case. "notes.TXT" gives PlainText,
    ''' while "a.rtf" or a name with no extension gives RichText.
    ''' </summary>
    Private Function StreamTypeFor(ByVal fil As String) As RichTextBoxStreamType
        If String.Equals(Path.GetExtension(fil), ".txt", StringComparison.OrdinalIgnoreCase) Then
            Return RichTextBoxStreamType.PlainText
        End If
        Return RichTextBoxStreamType.RichText
    End Function
    ''' <summary>
    ''' With saveas the file dialog is always shown and textrtf is updated too. Otherwise the dialog
    ''' appears only while _path is empty. A write error is shown to the user, and _path then keeps
    ''' its old value.
    ''' </summary>
    Private Sub Save(ByVal saveas As Boolean)
        Try
            If saveas Then
                Dim fil As String = SetFilePath()
                If fil <> "" Then
                    ' textrtf is updated before the write, so it holds the new RTF even when
                    ' SaveFile then fails.
                    textrtf = RichTextBox1.Rtf

                    RichTextBox1.SaveFile(fil, StreamTypeFor(fil))
                    _path = fil
                End If
            Else
                If _path = "" Then
                    Dim fil As String = SetFilePath()
                    If fil <> "" Then
                        RichTextBox1.SaveFile(fil, StreamTypeFor(fil))
                        _path = fil
                    End If
                Else
                    ' Re-saves to the known path in the format its extension implies. A document
                    ' opened from a .txt file is written back as plain text, so its formatting is
                    ' not kept.
                    RichTextBox1.SaveFile(_path, StreamTypeFor(_path))
                End If
            End If
        Catch ex As Exception
            MsgBox("Det gick inte att spara filen." & nl & ex.Message, MsgBoxStyle.Exclamation, "Spara")
        End Try
    End Sub
#Region "Menu"

    ''' <summary>
    ''' Only copies the current RTF into textrtf. Nothing is written to disk here, unlike Save As.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        textrtf = RichTextBox1.Rtf
    End Sub

#End Region
#Region "Menu"
    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Save(True)
    End Sub
#End Region
#End Region
#End Region
#End Region
#Region "RichTextBox1 Properties"
    Private Sub RichTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown
        If e.KeyCode = Keys.B And e.Control Then
            btnBold.PerformClick()
        End If
        If e.KeyCode = Keys.I And e.Control Then
            btnItalic.PerformClick()
        End If
        If e.KeyCode = Keys.U And e.Control Then
            btnUnderline.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Only absolute http, https, ftp and mailto links are passed to Process.Start. Any other text,
    ''' such as a relative path or an unparsable link, is ignored.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        Dim target As Uri = Nothing
        If Uri.TryCreate(e.LinkText, UriKind.Absolute, target) AndAlso
            (target.Scheme = Uri.UriSchemeHttp OrElse
             target.Scheme = Uri.UriSchemeHttps OrElse
             target.Scheme = Uri.UriSchemeFtp OrElse
             target.Scheme = Uri.UriSchemeMailto) Then
            Process.Start(target.AbsoluteUri)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the selection's alignment, font size, font name and styles onto the toolbar after
    ''' every caret or selection move.
    ''' </summary>
    Private Sub RichTextBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.SelectionChanged
        Try

            ' - Checks the alignment button matching the current selection (left, right or center)
            If RichTextBox1.SelectionAlignment = HorizontalAlignment.Left Then
                btnAlignLeft.Checked = True
                btnAlignCenter.Checked = False
                btnAlignRight.Checked = False
            ElseIf RichTextBox1.SelectionAlignment = HorizontalAlignment.Center Then
                btnAlignLeft.Checked = False
                btnAlignCenter.Checked = True
                btnAlignRight.Checked = False
            ElseIf RichTextBox1.SelectionAlignment = HorizontalAlignment.Right Then
                btnAlignLeft.Checked = False
                btnAlignCenter.Checked = False
                btnAlignRight.Checked = True
            Else : btnAlignLeft.Checked = True
                btnAlignCenter.Checked = False
                btnAlignRight.Checked = False
            End If

            ' - Shows the current fontsize of the fontobject
            Try
                ' CInt rounds to the nearest integer, with halves going to the even value, so 10.5
                ' pt shows as "10" and 11.5 pt as "12". A mixed-font selection has a Nothing
                ' SelectionFont, so this throws and the box is emptied.
                cmbFontSize.Text = CInt(RichTextBox1.SelectionFont.Size).ToString
            Catch ex As Exception
                cmbFontSize.Text = ""
            End Try

            ' - Shows the current fontname of the fontobject
            Try
                cmbFontName.Text = (RichTextBox1.SelectionFont.Name)
            Catch ex As Exception
                cmbFontName.Text = ""
            End Try

            ' - Sets fontstyles checks acording to the fonts current style
            If Not cmbFontName.Text = "" Then
                ' A font name that is not installed makes the FontFamily constructor throw. The
                ' outer catch then leaves the style buttons as they were.
                Dim ffamily As New FontFamily(cmbFontName.Text)

                'Bold
                If ffamily.IsStyleAvailable(FontStyle.Bold) = True Then
                    btnBold.Enabled = True
                    btnBold.Checked = RichTextBox1.SelectionFont.Bold
                Else
                    btnBold.Enabled = False
                    btnBold.Checked = False
                End If

                'Italic
                If ffamily.IsStyleAvailable(FontStyle.Italic) = True Then
                    btnItalic.Enabled = True
                    btnItalic.Checked = RichTextBox1.SelectionFont.Italic
                Else
                    btnItalic.Enabled = False
                    btnItalic.Checked = False
                End If

                'Underline
                If ffamily.IsStyleAvailable(FontStyle.Underline) = True Then
                    btnUnderline.Enabled = True
                    btnUnderline.Checked = RichTextBox1.SelectionFont.Underline
                Else
                    btnUnderline.Enabled = False
                    btnUnderline.Checked = False
                End If

                'Strikeout
                If ffamily.IsStyleAvailable(FontStyle.Strikeout) = True Then
                    btnStrikeThrough.Enabled = True
                    btnStrikeThrough.Checked = RichTextBox1.SelectionFont.Strikeout
                Else
                    btnStrikeThrough.Enabled = False
                    btnStrikeThrough.Checked = False
                End If
                ' The temporary FontFamily is released at once because this handler runs on every
                ' selection change.
                ffamily.Dispose()
            Else
                ' An empty font name means a mixed-font selection, so all style buttons are
                ' unchecked, but their Enabled state is left unchanged.
                btnBold.Checked = False
                btnItalic.Checked = False
                btnUnderline.Checked = False
                btnStrikeThrough.Checked = False
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Closes the form. If the RTF differs from oldtext, it first asks whether to keep the changes,
    ''' and only Yes copies the RTF into textrtf. Nothing is written to a file here.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim res As MsgBoxResult = MsgBoxResult.No
        If Not oldtext = RichTextBox1.Rtf Then
            res = MsgBox("Ni har ändrat texten, vill Ni spara ändringarna?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara")
            If res = MsgBoxResult.Yes Then
                textrtf = RichTextBox1.Rtf
            End If
        End If
        Me.Close()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click

        Open()
    End Sub

    ''' <summary>
    ''' Passing the current color as the start value makes a cancelled dialog a no-op.
    ''' </summary>
    Private Sub mnuTextColor_Click(sender As Object, e As EventArgs) Handles mnuTextColor.Click
        RichTextBox1.SelectionColor = GetColor(RichTextBox1.SelectionColor)
    End Sub

    ''' <summary>
    ''' Same as the text color handler, but for the highlight (background) color of the selection.
    ''' </summary>
    Private Sub mnuHighlightColor_Click(sender As Object, e As EventArgs) Handles mnuHighlightColor.Click
        RichTextBox1.SelectionBackColor = GetColor(RichTextBox1.SelectionBackColor)
    End Sub

    ''' <summary>
    ''' Centres the two buttons with a 16-pixel gap. For example, with a form width of 600 and
    ''' Button2.Width of 75, Button2.Left is 300 − 75 − 8 = 217 and Button1.Left is 308.
    ''' </summary>
    Private Sub frmEditor_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Button2.Left = Me.Width / 2 - Button2.Width - 8
        Button1.Left = Me.Width / 2 + 8
    End Sub

    ''' <summary>
    ''' Stores the current RTF in textrtf without asking and closes the form.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        textrtf = RichTextBox1.Rtf

        Me.Close()
    End Sub
End Class
