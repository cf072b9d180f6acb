' Stand-in for Aspose.Words (see Document.vb): the document's range, where text is replaced (also
' across Word's runs of one paragraph) and the legacy form fields (FORMTEXT, FORMCHECKBOX) are found
' by name and filled in, all in the document's Open XML through DocumentFormat.OpenXml.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports StandIns.Office

Namespace Aspose.Words

    Public Class Range
        Private ReadOnly _doc As Document

        Friend Sub New(doc As Document)
            _doc = doc
        End Sub

        ''' <summary>
        ''' Replaces every occurrence of pattern by replacement; returns how many were replaced. Line
        ''' breaks in the replacement become line breaks in the document.
        ''' </summary>
        Public Function Replace(pattern As String, replacement As String, isMatchCase As Boolean, isWholeWord As Boolean) As Integer
            If String.IsNullOrEmpty(pattern) Then Throw New ArgumentException("The pattern is empty.", NameOf(pattern))
            If replacement Is Nothing Then replacement = ""
            Dim cmp As StringComparison = If(isMatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim count As Integer = 0
            For Each story As OpenXmlElement In _doc.Stories()
                For Each p As W.Paragraph In story.Descendants(Of W.Paragraph)().ToList()
                    count += ReplaceInParagraph(p, pattern, replacement, cmp, isWholeWord)
                Next
            Next
            Return count
        End Function

        Private Shared Function ReplaceInParagraph(p As W.Paragraph, pattern As String, replacement As String, cmp As StringComparison, wholeWord As Boolean) As Integer
            Dim count As Integer = 0
            Dim from As Integer = 0
            Do
                ' the paragraph's own text pieces (not those of a paragraph nested in it)
                Dim texts As List(Of W.Text) = p.Descendants(Of W.Text)().Where(Function(t) t.Ancestors(Of W.Paragraph)().First() Is p).ToList()
                Dim full As String = String.Concat(texts.Select(Function(t) t.Text))
                Dim s As Integer = If(from <= full.Length, full.IndexOf(pattern, from, cmp), -1)
                While s >= 0 AndAlso wholeWord AndAlso Not IsWholeWord(full, s, pattern.Length)
                    s = full.IndexOf(pattern, s + 1, cmp)
                End While
                If s < 0 Then Exit Do
                Dim e As Integer = s + pattern.Length
                Dim offset As Integer = 0
                Dim first As W.Text = Nothing
                For Each t As W.Text In texts
                    Dim a As Integer = offset, b As Integer = offset + t.Text.Length
                    offset = b
                    If b <= s OrElse a >= e Then Continue For
                    Dim cutFrom As Integer = System.Math.Max(s, a) - a
                    Dim cutTo As Integer = System.Math.Min(e, b) - a
                    If first Is Nothing Then
                        first = t
                        t.Text = t.Text.Substring(0, cutFrom) & replacement & t.Text.Substring(cutTo)
                    Else
                        t.Text = t.Text.Substring(0, cutFrom) & t.Text.Substring(cutTo)
                    End If
                    t.Space = SpaceProcessingModeValues.Preserve
                Next
                If first IsNot Nothing Then SplitLineBreaks(first)
                count += 1
                from = s + replacement.Length
            Loop
            Return count
        End Function

        Private Shared Function IsWholeWord(full As String, s As Integer, length As Integer) As Boolean
            Dim beforeOk As Boolean = s = 0 OrElse Not Char.IsLetterOrDigit(full(s - 1))
            Dim afterOk As Boolean = s + length >= full.Length OrElse Not Char.IsLetterOrDigit(full(s + length))
            Return beforeOk AndAlso afterOk
        End Function

        ''' <summary>A text piece holding CR/LF/VT is cut into pieces with a line break between them in its run.</summary>
        Friend Shared Sub SplitLineBreaks(t As W.Text)
            Dim norm As String = t.Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbVerticalTab, vbLf)
            If Not norm.Contains(vbLf) Then Return
            Dim parts As String() = norm.Split(ControlChars.Lf)
            t.Text = parts(0)
            Dim last As OpenXmlElement = t
            For i As Integer = 1 To parts.Length - 1
                Dim br As New W.Break()
                last.InsertAfterSelf(br)
                Dim nt As New W.Text(parts(i)) With {.Space = SpaceProcessingModeValues.Preserve}
                br.InsertAfterSelf(nt)
                last = nt
            Next
        End Sub

        Public ReadOnly Property FormFields As FormFieldCollection
            Get
                Return New FormFieldCollection(_doc)
            End Get
        End Property
    End Class

    Public Class FormFieldCollection
        Private ReadOnly _doc As Document

        Friend Sub New(doc As Document)
            _doc = doc
        End Sub

        ''' <summary>The form field of that name, or Nothing where the document has none.</summary>
        Default Public ReadOnly Property Item(name As String) As FormField
            Get
                For Each story As OpenXmlElement In _doc.Stories()
                    For Each ff As W.FormFieldData In story.Descendants(Of W.FormFieldData)()
                        Dim n As W.FormFieldName = ff.GetFirstChild(Of W.FormFieldName)()
                        If n IsNot Nothing AndAlso String.Equals(n.Val?.Value, name, StringComparison.OrdinalIgnoreCase) Then
                            Return New FormField(story, ff)
                        End If
                    Next
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class FormField
        Private ReadOnly _story As OpenXmlElement
        Private ReadOnly _data As W.FormFieldData

        Friend Sub New(story As OpenXmlElement, data As W.FormFieldData)
            _story = story
            _data = data
        End Sub

        Friend ReadOnly Property Name As String
            Get
                Return _data.GetFirstChild(Of W.FormFieldName)().Val.Value
            End Get
        End Property

        ''' <summary>Puts the value as the text field's result (the text the document shows).</summary>
        Public Sub SetTextInputValue(newValue As Object)
            ' The value goes in as its plain text form; this stub applies no text input format,
            ' whereas Aspose.Words formats the value by the field's text input format before
            ' storing it as the result.
            Dim value As String = If(newValue Is Nothing OrElse TypeOf newValue Is DBNull, "", Convert.ToString(newValue))
            Dim beginRun As W.Run = _data.Ancestors(Of W.Run)().First()
            Dim runs As List(Of W.Run) = _story.Descendants(Of W.Run)().ToList()
            Dim depth As Integer = 0
            Dim separateRun As W.Run = Nothing
            Dim endRun As W.Run = Nothing
            Dim result As New List(Of W.Run)
            For i As Integer = runs.IndexOf(beginRun) To runs.Count - 1
                Dim r As W.Run = runs(i)
                Dim fc As W.FieldChar = r.GetFirstChild(Of W.FieldChar)()
                If fc IsNot Nothing AndAlso fc.FieldCharType IsNot Nothing Then
                    Dim kind As W.FieldCharValues = fc.FieldCharType.Value
                    If kind = W.FieldCharValues.Begin Then
                        depth += 1
                        If depth > 1 Then result.Add(r)
                        Continue For
                    ElseIf kind = W.FieldCharValues.End Then
                        depth -= 1
                        If depth = 0 Then endRun = r : Exit For
                        result.Add(r)
                        Continue For
                    ElseIf kind = W.FieldCharValues.Separate AndAlso depth = 1 Then
                        separateRun = r
                        Continue For
                    End If
                End If
                If separateRun IsNot Nothing Then result.Add(r)
            Next
            If endRun Is Nothing Then Throw New InvalidOperationException("The form field '" & Name & "' has no end.")
            Dim props As W.RunProperties = Nothing
            Dim model As W.Run = If(result.Count > 0, result(0), beginRun)
            If model.RunProperties IsNot Nothing Then props = DirectCast(model.RunProperties.CloneNode(True), W.RunProperties)
            For Each r As W.Run In result
                r.Remove()
            Next
            If separateRun Is Nothing Then
                separateRun = New W.Run(New W.FieldChar() With {.FieldCharType = W.FieldCharValues.Separate})
                endRun.InsertBeforeSelf(separateRun)
            End If
            Dim t As New W.Text(value) With {.Space = SpaceProcessingModeValues.Preserve}
            Dim run As New W.Run()
            If props IsNot Nothing Then run.Append(props)
            run.Append(t)
            endRun.InsertBeforeSelf(run)
            Range.SplitLineBreaks(t)
        End Sub

        ''' <summary>The state of a check box field.</summary>
        Public Property Checked As Boolean
            Get
                Dim box As W.CheckBox = _data.GetFirstChild(Of W.CheckBox)()
                If box Is Nothing Then Return False
                Dim c As W.Checked = box.GetFirstChild(Of W.Checked)()
                If c IsNot Nothing Then Return c.Val Is Nothing OrElse c.Val.Value
                Dim d As W.DefaultCheckBoxFormFieldState = box.GetFirstChild(Of W.DefaultCheckBoxFormFieldState)()
                Return d IsNot Nothing AndAlso (d.Val Is Nothing OrElse d.Val.Value)
            End Get
            Set(value As Boolean)
                Dim box As W.CheckBox = _data.GetFirstChild(Of W.CheckBox)()
                If box Is Nothing Then Throw New InvalidOperationException("The form field '" & Name & "' is not a check box.")
                box.RemoveAllChildren(Of W.Checked)()
                box.Append(New W.Checked() With {.Val = New OnOffValue(value)})
            End Set
        End Property
    End Class

End Namespace

Namespace Aspose.Words.Viewer

    ''' <summary>Renders a document for printing: its text goes through the stand-ins' print path.</summary>
    Public Class DocumentRenderer
        Private ReadOnly _doc As Document

        Public Sub New(doc As Document)
            _doc = doc
        End Sub

        Public Sub Print()
            PlainPrint.PrintText(_doc.Title, _doc.Text())
        End Sub
    End Class

End Namespace
