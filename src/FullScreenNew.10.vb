' Lets the user edit annotations in a full-screen GdPicture viewer and starts or closes the
' Windows on-screen keyboard around text editing. The toolbar and property controls push their
' values onto whichever annotation the viewer has selected, and viewer events record moves,
' resizes, new annotations and text edits. Most property handlers follow the same path: do nothing
' while mbFirst is True, cancel any pending interactive add unless mbKeepDrawing is set, and fetch
' the selected annotation into curAnnotation.curAnnot. They then change it, refresh PropertyGrid1
' and set mbAdded. SelectAnnot builds curAnnotation for a selection, and the handlers that follow
' edit that object.
Imports GdPicture14.Annotations.Annotation
Imports GdPicture14.Annotations
Imports GdPicture14
Imports System.IO

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"

    ''' <summary>
    ''' Tracks the osk.exe process started by OpenKeyboard so a second copy isn't launched while one
    ''' is alive; CloseKeyboard sets it back to Nothing.
    ''' </summary>
    Private oskProcess As Process

#End Region

#Region "Annotation Events"

    '----------------------------------------------------------------------------------------------------------------------------
    'ANNOTATION EVENTS
    '----------------------------------------------------------------------------------------------------------------------------


    Private Sub chkRotate_Click(sender As Object, e As EventArgs) Handles chkRotate.Click

        Try
            ' While mbFirst is True the handler changes no annotation.
            If Not mbFirst Then

                ' Unless mbKeepDrawing is set, any interactive add still in progress is cancelled
                ' before the selected annotation is edited.
                If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

                ' Uses And rather than AndAlso, so both null checks are evaluated; they have no
                ' side effects, so the result is the same.
                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    ' A negative index is skipped, so nothing is changed without a selection.
                    Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If nIdx >= 0 Then
                        ' The annotation is fetched again from the viewer by index instead of
                        ' reusing whatever curAnnot held before.
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                        ' Errors from setting CanRotate are swallowed here, so the grid refresh
                        ' and mbAdded below still run.
                        Try
                            If chkRotate.Checked = True Then
                                curAnnotation.curAnnot.CanRotate = True
                            Else
                                curAnnotation.curAnnot.CanRotate = False
                            End If
                        Catch ex As Exception

                        End Try

                        ' PropertyGrid1 shows the annotation chosen in SelectAnnot, so refreshing
                        ' it shows the new value; mbAdded records that annotations changed and is
                        ' cleared by CancelAnnot.
                        PropertyGrid1.Refresh()
                        mbAdded = True

                    End If
                End If
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Sets the arrow-head width of the selected line arrow from the numeric box.
    ''' </summary>
    Private Sub nArrowW_ValueChanged(sender As Object, e As EventArgs) Handles nArrowW.ValueChanged

        Try
            If thispicviewer Is Nothing Then Exit Sub
            If Not mbFirst Then

                If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If nIdx >= 0 Then
                        ' curAnnotation keeps the width even when the selection isn't an arrow;
                        ' for example, a box value of 12.5 is stored as 12.5F here and also on the
                        ' arrow below.
                        curAnnotation.ArrowWidth = CSng(nArrowW.Value)
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                        Try
                            ' Only line-arrow annotations take the width, so the cast below is
                            ' only reached for that type.
                            Select Case curAnnotation.curAnnot.GetAnnotationType()
                                Case GdPictureAnnotationType.AnnotationTypeLineArrow
                                    m_arrowWidth = CSng(nArrowW.Value)
                                    CType(curAnnotation.curAnnot, AnnotationLineArrow).ArrowWidth = CSng(nArrowW.Value)
                            End Select
                        Catch ex As Exception

                        End Try

                        PropertyGrid1.Refresh()
                        mbAdded = True

                    End If
                End If
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Opens a font dialog for the selected text or sticky note and copies the chosen font onto it.
    ''' </summary>
    Private Sub btnText_Click(sender As Object, e As EventArgs) Handles btnText.Click
        Try
            If Not mbFirst Then

                If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If nIdx >= 0 Then
                        Dim pFontdlg As New FontDialog
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                        Try
                            Select Case curAnnotation.curAnnot.GetAnnotationType()
                                ' Text annotations start the dialog from annFont and keep the
                                ' chosen font there; sticky notes use annSFont instead.
                                Case GdPictureAnnotationType.AnnotationTypeText
                                    pFontdlg.Font = annFont
                                    If pFontdlg.ShowDialog() = DialogResult.OK Then
                                        annFont = pFontdlg.Font
                                        CType(curAnnotation.curAnnot, AnnotationText).FontName = annFont.Name
                                        CType(curAnnotation.curAnnot, AnnotationText).FontSize = annFont.Size
                                        CType(curAnnotation.curAnnot, AnnotationText).FontStyle = annFont.Style
                                        ' Builds the label as name, size and style; for example,
                                        ' Arial 12 Bold gives "Arial, 12pt,Bold".
                                        lblFont.Text = annFont.Name.ToString() + ", " + CStr(annFont.Size) + "pt," + annFont.Style.ToString()
                                        PropertyGrid1.Refresh()
                                        ' Only text annotations save the chosen size to the
                                        ' current user's settings; a sticky-note font is not
                                        ' saved.
                                        GlobalVar.CurrentUser.AnnotTextSize = annFont.Size
                                        GlobalVar.CurrentUser.saveAnnotTextSize()
                                        mbAdded = True
                                    End If
                                Case GdPictureAnnotationType.AnnotationTypeStickyNote
                                    pFontdlg.Font = annSFont
                                    If pFontdlg.ShowDialog() = DialogResult.OK Then
                                        annSFont = pFontdlg.Font
                                        CType(curAnnotation.curAnnot, AnnotationStickyNote).FontName = annSFont.Name
                                        ' Sticky notes take SizeInPoints while text takes Size;
                                        ' the two differ only when the font's unit isn't points.
                                        CType(curAnnotation.curAnnot, AnnotationStickyNote).FontSize = annSFont.SizeInPoints
                                        CType(curAnnotation.curAnnot, AnnotationStickyNote).FontStyle = annSFont.Style
                                        lblFont.Text = annSFont.Name.ToString() + ", " + CStr(annSFont.Size) + "pt," + annSFont.Style.ToString()
                                        PropertyGrid1.Refresh()
                                        mbAdded = True
                                    End If
                            End Select
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors nArrowW_ValueChanged for the arrow-head height: curAnnotation always gets the value,
    ''' and only line arrows get it on the annotation and in m_arrowheight.
    ''' </summary>
    Private Sub nArrowH_ValueChanged(sender As Object, e As EventArgs) Handles nArrowH.ValueChanged

        Try
            If thispicviewer Is Nothing Then Exit Sub
            If Not mbFirst Then

                If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If nIdx >= 0 Then
                        curAnnotation.ArrowHeight = CSng(nArrowH.Value)
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                        Try
                            Select Case curAnnotation.curAnnot.GetAnnotationType()
                                Case GdPictureAnnotationType.AnnotationTypeLineArrow
                                    m_arrowheight = CSng(nArrowH.Value)
                                    CType(curAnnotation.curAnnot, AnnotationLineArrow).ArrowHeight = CSng(nArrowH.Value)
                            End Select
                        Catch ex As Exception

                        End Try

                        PropertyGrid1.Refresh()
                        mbAdded = True

                    End If
                End If
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Both radio buttons call checkArrow, and checking one unchecks the other, so both handlers
    ''' run. checkArrow reads only rbArrow2, so either order gives the same result.
    ''' </summary>
    Private Sub rbArrow1_CheckedChanged(sender As Object, e As EventArgs) Handles rbArrow1.CheckedChanged
        checkArrow()
    End Sub

    Private Sub checkArrow()
        Try
            If thispicviewer Is Nothing Then Exit Sub
            If Not mbFirst Then

                If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If nIdx >= 0 Then
                        ' The arrow head is filled when rbArrow2 is checked and open when rbArrow1
                        ' is checked.
                        curAnnotation.ArrowFilled = rbArrow2.Checked
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                        Try
                            Select Case curAnnotation.curAnnot.GetAnnotationType()
                                Case GdPictureAnnotationType.AnnotationTypeLineArrow
                                    mb_arrowFilled = rbArrow2.Checked
                                    CType(curAnnotation.curAnnot, AnnotationLineArrow).ArrowFilled = rbArrow2.Checked
                            End Select
                        Catch ex As Exception

                        End Try

                        PropertyGrid1.Refresh()
                        mbAdded = True

                    End If
                End If
            End If
        Catch

        End Try


    End Sub

    Private Sub rbArrow2_CheckedChanged(sender As Object, e As EventArgs) Handles rbArrow2.CheckedChanged
        checkArrow()
    End Sub

    ''' <summary>
    ''' Makes the fill of the selected text annotation transparent; here the pending add is
    ''' cancelled before the mbFirst check, unlike the other handlers.
    ''' </summary>
    Private Sub btnTrans_Click(sender As Object, e As EventArgs) Handles btnTrans.Click
        If thispicviewer Is Nothing Then Exit Sub
        If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()

        If Not mbFirst Then
            If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
                If nIdx >= 0 Then
                    curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                    Try
                        Select Case curAnnotation.curAnnot.GetAnnotationType()
                            Case GdPictureAnnotationType.AnnotationTypeText
                                ' Transparent is written to every place that holds the fill
                                ' colour: the field, the colour button, curAnnotation and
                                ' ptbFillColour. Later reads of any of them then agree with the
                                ' annotation.
                                m_FillingColor = Color.Transparent
                                btFillingColor.BackColor = m_FillingColor
                                curAnnotation.FillColour = m_FillingColor
                                ptbFillColour = m_FillingColor
                                CType(curAnnotation.curAnnot, AnnotationText).FillColor = m_FillingColor

                        End Select
                    Catch ex As Exception

                    End Try

                    PropertyGrid1.Refresh()
                    mbAdded = True

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs after the user finishes drawing an annotation; the drawing mode decides the follow-up.
    ''' </summary>
    Private Sub picViewer_AnnotationAddedByUser(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationAddedByUser
        If AnnotationIdx >= 0 Then
            Dim annot As Annotation = thispicviewer.GetAnnotationFromIdx(AnnotationIdx)
            Try
                ' New annotations start unrotatable with the rotate box cleared. For
                ' non-rectangles the AnnotationRectangle cast throws and the empty Catch skips
                ' only the radius step, because CanRotate was already set.
                annot.CanRotate = False
                chkRotate.Checked = False
                If curAnnotation.RadiusFactr > 0 Then CType(annot, AnnotationRectangle).RadiusFactor = curAnnotation.RadiusFactr
            Catch
            End Try
            ' The mode number is stored as the Tag string; for example, a rectangle drawn in mode
            ' 9 gets "9". SelectAnnot reads it back to label the type and to hide the panel for
            ' modes 18 and 20.
            annot.Tag = m_drawingMode.ToString()
            ' Modes 9 to 12 call setRectangle1 with a fill colour, a radius factor and a fill flag
            ' before drawing: radius 0 for plain, 0.3 for rounded and -1 for the filled square
            ' rectangle. Modes not listed only get the tag and mbAdded.
            Select Case m_drawingMode
                Case 1 'rectangle highlighter
                    addHighlightRect()
                Case 2 'freehand highlighter
                    setFreehandHighlighter()
                Case 3, 4, 19 'text, sticky note, link
                    ' The annotation is passed as the sender, and no toolbar item matches it, so
                    ' every item is unchecked and resetCopy is not called.
                    uncheckToolStripItems(annot)
                    CloseWindows(0)
                Case 5 'line
                    drawline()
                Case 6 'connected line
                    drawConnectedline()
                Case 7 'freehand drawing
                    drawFreehand()
                Case 8 'arrow
                    drawArrow()
                Case 9 'rectangle
                    setRectangle1(Color.Empty, 0, False)
                    drawRect()
                Case 10 'filled rectangle
                    setRectangle1(pShapeFillColour, -1, True)
                    drawFilledRect()
                Case 11 'rounded rectangle
                    setRectangle1(Color.Empty, 0.3, False)
                    drawRect()
                Case 12 'filled rounded rectangle
                    setRectangle1(pShapeFillColour, 0.3, True)
                    drawFilledRect()
                Case 13 'ellipse
                    drawEllipse()
                Case 14 'filled ellipse
                    drawFilledEllipse()
                Case 18
                    setEraser()
                Case 20
                    DrawFinePen()
            End Select
            mbAdded = True
        End If
    End Sub

    ''' <summary>
    ''' Unchecks every item in tsMain except the sender, found by reference, and recurses into
    ''' drop-down buttons so nested entries are cleared too.
    ''' </summary>
    Private Sub uncheckToolStripItems(sender As Object)
        For Each i In tsMain.Items
            If CType(i, System.Windows.Forms.ToolStripItem) Is sender Then
            Else
                Select Case True
                    Case TypeOf i Is ToolStripButton
                        CType(i, ToolStripButton).Checked = False
                    Case TypeOf i Is ToolStripMenuItem
                        CType(i, ToolStripMenuItem).Checked = False
                    Case TypeOf i Is ToolStripDropDownButton
                        uncheckSubButtons(CType(i, ToolStripDropDownButton), sender)
                End Select
            End If
        Next
        ' Any sender other than the copy button clears the copied annotation and disables copying.
        If TypeOf sender Is ToolStripItem Then
            If CType(sender, ToolStripItem).Name <> "tsbCopy" Then
                resetCopy(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears checks through nested menu items and calls itself for each level. With
    ''' uncheckSubButtons it recurses as deep as the menus are nested.
    ''' </summary>
    Private Sub uncheckSubMenu(tsm As ToolStripMenuItem, sender As Object)
        For Each i In tsm.DropDownItems
            If CType(i, System.Windows.Forms.ToolStripItem) Is sender Then
            Else
                Select Case True
                    Case TypeOf i Is ToolStripButton
                        CType(i, ToolStripButton).Checked = False
                    Case TypeOf i Is ToolStripMenuItem
                        CType(i, ToolStripMenuItem).Checked = False
                        If CType(i, ToolStripMenuItem).DropDownItems.Count > 0 Then
                            uncheckSubMenu(CType(i, ToolStripMenuItem), sender)
                        End If
                    Case TypeOf i Is ToolStripDropDownButton
                        uncheckSubButtons(CType(i, ToolStripDropDownButton), sender)
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same walk as uncheckSubMenu, but over a drop-down button's items.
    ''' </summary>
    Private Sub uncheckSubButtons(ddbutton As ToolStripDropDownButton, sender As Object)
        For Each i In ddbutton.DropDownItems
            If CType(i, System.Windows.Forms.ToolStripItem) Is sender Then
            Else
                Select Case True
                    Case TypeOf i Is ToolStripButton
                        CType(i, ToolStripButton).Checked = False
                    Case TypeOf i Is ToolStripMenuItem
                        CType(i, ToolStripMenuItem).Checked = False
                        If CType(i, ToolStripMenuItem).DropDownItems.Count > 0 Then
                            uncheckSubMenu(CType(i, ToolStripMenuItem), sender)
                        End If
                    Case TypeOf i Is ToolStripDropDownButton
                        uncheckSubButtons(CType(i, ToolStripDropDownButton), sender)
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' The keyboard opens on text editing only when the tsmKeyboard option is checked.
    ''' </summary>
    Private Sub picviewer_AnnotationStartEditingText(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationStartEditingText
        mbTextEditing = True
        If tsmKeyboard.Checked Then
            OpenKeyboard()
        End If
    End Sub

    ''' <summary>
    ''' Ending the edit records a change and closes the keyboard, whether it was opened here or from
    ''' the menu.
    ''' </summary>
    Private Sub picviewer_AnnotationEndEditingText(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationEndEditingText
        mbTextEditing = False
        mbAdded = True
        CloseKeyboard()
    End Sub

    ''' <summary>
    ''' Moves, resizes and rotations only refresh the grid and mark the annotations as changed.
    ''' </summary>
    Private Sub picViewer_AnnotationMoved(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationMoved
        PropertyGrid1.Refresh()
        mbAdded = True
    End Sub

    Private Sub picViewer_AnnotationResized(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationResized
        PropertyGrid1.Refresh()
        mbAdded = True
    End Sub

    Private Sub picViewer_AnnotationRotated(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationRotated
        PropertyGrid1.Refresh()
        mbAdded = True
    End Sub

    Private Sub clearfields()
        tbLinkText.Text = ""
        tbLink.Text = ""
    End Sub

    Private Sub picViewer_AnnotationSelected1(ByVal AnnotationIdx As Integer) Handles thispicviewer.AnnotationSelected
        ' While mbStopAnnot is set, selections are ignored entirely, including the copy-button
        ' reset.
        If mbStopAnnot Then Return
        SelectAnnot(AnnotationIdx)
        ' Enables the copy button for the new selection but drops any previously copied annotation
        ' XML.
        resetCopy(True)

    End Sub

    ''' <summary>
    ''' Clears copied state; bVal decides whether the copy button can be used afterwards.
    ''' </summary>
    Private Sub resetCopy(bVal As Boolean)
        mbCopied = False
        strannotxml = ""
        tsbCopy.Enabled = bVal
        tsbCopy.CheckState = CheckState.Unchecked
    End Sub

    Private Sub setCopy()

    End Sub

    ''' <summary>
    ''' Switches the viewer to pan mode, then shows the selected annotation's properties or hides
    ''' the panel if it isn't selected.
    ''' </summary>
    Private Sub SelectAnnot(ByVal AnnotationIdx As Integer)
        thispicviewer.MouseMode = ViewerMouseMode.MouseModePan

        If thispicviewer.GetAnnotationFromIdx(AnnotationIdx).Selected Then

            PropertyGrid1.SelectedObject = thispicviewer.GetAnnotationFromIdx(AnnotationIdx)
            PropertyGrid1.Refresh()
            ' A new PageAnnotation wraps each selection. getAttr reads its attributes, and
            ' setAnnotProperties then updates the panel controls.
            curAnnotation = New PageAnnotation
            curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(AnnotationIdx)
            curAnnotation.getAttr()
            setAnnotProperties()

            ' Places the property panel 250 pixels right of the tool panel.
            pnlProps.Left = tsPanel.Left + 250
            lblPen.Text = "Pen colour:"

            Select Case curAnnotation.curAnnot.GetAnnotationType()
                Case GdPictureAnnotationType.AnnotationTypeRectangleHighlighter
                    pnlProps.Visible = False
                Case GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter
                    ' Freehand highlighters tagged with mode 18 or 20 hide the panel; other
                    ' freehand highlighters show it.
                    If curAnnotation.curAnnot.Tag = "18" Or curAnnotation.curAnnot.Tag = "20" Then
                        pnlProps.Visible = False
                    Else
                        pnlProps.Visible = True
                    End If
                Case GdPictureAnnotationType.AnnotationTypeText, GdPictureAnnotationType.AnnotationTypeStickyNote
                    lblPen.Text = "Text colour:"
                    pnlProps.Visible = True
                Case Else
                    pnlProps.Visible = True
            End Select

            If pnlProps.Visible Then
                ' Tags that aren't numeric leave lblType unchanged. Modes 15 to 18 and 20 also
                ' leave it unchanged.
                If IsNumeric(curAnnotation.curAnnot.Tag) Then
                    Select Case CInt(curAnnotation.curAnnot.Tag)
                        Case 15, 16, 17, 18
                        Case 1
                            lblType.Text = "Rectangle Highlighter"
                        Case 2
                            lblType.Text = "Freehand Highlighter"
                        Case 3
                            lblType.Text = "Text"
                        Case 4
                            lblType.Text = "Sticky Note"
                        Case 19
                            lblType.Text = "URL link"
                        Case 5
                            lblType.Text = "Line"
                        Case 6
                            lblType.Text = "Connected Line"
                        Case 8
                            lblType.Text = "Arrow"
                        Case 9
                            lblType.Text = "Rectangle"
                        Case 10
                            lblType.Text = "Filled Rectangle"
                        Case 11
                            lblType.Text = "Rounded Rectangle"
                        Case 12
                            lblType.Text = "Filled Rounded Rectangle"
                        Case 13
                            lblType.Text = "Ellipse"
                        Case 14
                            lblType.Text = "Filled Ellipse"
                        Case 7
                            lblType.Text = "Freehand drawing"
                    End Select
                End If

            End If
        Else
            ' With no selection the grid, link fields and panel are cleared.
            PropertyGrid1.SelectedObject = Nothing
            clearfields()
            pnlProps.Visible = False
        End If
    End Sub

    Private Sub picViewer_DocumentClosed() Handles thispicviewer.DocumentClosed
        PropertyGrid1.SelectedObject = Nothing
    End Sub

    Private Sub tsbOSK_Click(sender As Object, e As EventArgs) Handles tsmKeyboard.Click
        OpenKeyboard()
    End Sub

    ''' <summary>
    ''' The on-screen menu is hidden before the keyboard opens.
    ''' </summary>
    Private Sub tsbOSK2_Click(sender As Object, e As EventArgs) Handles tsmOSK.Click
        msOnScreen.Visible = False
        OpenKeyboard()
    End Sub

    ''' <summary>
    ''' Starts osk.exe from the system folder unless a tracked instance is still running.
    ''' </summary>
    Public Sub OpenKeyboard()
        Dim pComspec As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Dim pOskComnd As String = String.Empty

        pOskComnd = Path.Combine(pComspec, "osk.exe")
        Dim lOldvalue As Long
        ' OrElse keeps HasExited from being read on Nothing. An instance that has exited is closed
        ' to release its handle before a new one starts.
        If oskProcess Is Nothing OrElse oskProcess.HasExited Then
            If Not oskProcess Is Nothing AndAlso
        oskProcess.HasExited Then
                oskProcess.Close()
            End If

            Try
                ' On 64-bit Windows, file-system redirection is turned off just for Process.Start,
                ' so a 32-bit process reaches the native System32 copy of osk.exe. It is turned
                ' back on afterwards.
                If Is64bitOS() Then Wow64DisableWow64FsRedirection(lOldvalue)
                oskProcess = Process.Start(pOskComnd)
                If Is64bitOS() Then Wow64RevertWow64FsRedirection(lOldvalue)

            Catch ex As Exception
                Try
                    ' Redirection is also reverted after a failure, and a failure to revert is
                    ' ignored so the error message is still shown.
                    If Is64bitOS() Then Wow64RevertWow64FsRedirection(lOldvalue)
                Catch : End Try
                GlobalVar.showWarningMessagbox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Kernel32 functions that turn off and restore file-system redirection for the calling thread;
    ''' the value saved by the first is passed back to the second.
    ''' </summary>
    Private Declare Function Wow64DisableWow64FsRedirection Lib "kernel32" (ByRef oldvalue As Long) As Boolean
    Private Declare Function Wow64RevertWow64FsRedirection Lib "kernel32" (ByVal oldvalue As Long) As Boolean

    ''' <summary>
    ''' Sets the width of the current drawing tool and of the selected annotation.
    ''' </summary>
    Private Sub nupLineWidth_ValueChanged(sender As Object, e As EventArgs) Handles nupLineWidth.ValueChanged
        ' Stores the width for the current drawing mode's tool. For example, in mode 11 a value of
        ' 3 sets rcLineWidth to 3. Unlisted modes store nothing here but still change the
        ' selection.
        If thispicviewer Is Nothing OrElse mbFirst Then Exit Sub
        Dim sWidth As Single = CSng(nupLineWidth.Value)
        Select Case m_drawingMode
            Case 2 : fhHLLineWidth = sWidth
            Case 5, 6, 8 : lnLineWidth = sWidth
            Case 7 : fhLineWidth = sWidth
            Case 9, 11 : rcLineWidth = sWidth
            Case 10, 12 : frcLineWidth = sWidth
            Case 13 : elLineWidth = sWidth
            Case 14 : felLineWidth = sWidth
            Case 18 : eraserLinew = sWidth
        End Select
        If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()
        If curAnnotation IsNot Nothing Then
            ' curAnnotation keeps the width even with no selection. BorderWidth is then set on the
            ' base annotation, whatever its type.
            curAnnotation.PenWidth = sWidth
            Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
            If nIdx >= 0 Then
                curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                curAnnotation.curAnnot.BorderWidth = sWidth
                PropertyGrid1.Refresh()
                mbAdded = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The slider holds opacity times 10. Sets the opacity of the current drawing tool and of the
    ''' selected annotation.
    ''' </summary>
    Private Sub tbOpacity_ValueChanged(sender As Object, e As EventArgs) Handles tbOpacity.ValueChanged
        ' A slider value of 7 gives 0.7. The label is updated before the mbFirst check, so it
        ' follows the slider during setup too.
        Dim sOpacity As Single = CSng(tbOpacity.Value / 10)
        lblOpacity.Text = sOpacity.ToString
        If thispicviewer Is Nothing OrElse mbFirst Then Exit Sub
        Select Case m_drawingMode
            Case 3 : pTextOpacity = sOpacity
            Case 5, 6, 8 : pLineOpacity = sOpacity
            Case 7 : pfhOpacity = sOpacity
            ' Filled rectangle, filled rounded rectangle and filled ellipse all share
            ' pShapeOpacity.
            Case 10, 12, 14 : pShapeOpacity = sOpacity
        End Select
        If Not mbKeepDrawing Then thispicviewer.CancelLastAnnotInteractiveAdd()
        If curAnnotation IsNot Nothing Then
            curAnnotation.Opacity = sOpacity
            Dim nIdx As Integer = thispicviewer.GetSelectedAnnotationIdx
            If nIdx >= 0 Then
                curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(nIdx)
                curAnnotation.curAnnot.Opacity = sOpacity
                PropertyGrid1.Refresh()
                mbAdded = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Treats Windows as 64-bit when the ProgramFiles(x86) variable has more than one character;
    ''' Environ returns an empty string when it is unset, giving False.
    ''' </summary>
    Private Function Is64bitOS() As Boolean
        If Len(Environ("ProgramFiles(x86)")) > 1 Then
            Is64bitOS = True
        Else
            Is64bitOS = False
        End If
    End Function

    ''' <summary>
    ''' Kills the keyboard if it is still running, then closes and forgets the handle so
    ''' OpenKeyboard starts a fresh one. Errors, such as the process ending between the check and
    ''' Kill, are ignored.
    ''' </summary>
    Private Sub CloseKeyboard()
        Try
            If Not oskProcess Is Nothing Then
                If Not oskProcess.HasExited Then
                    oskProcess.Kill()
                End If

                oskProcess.Close()
                oskProcess = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbCancel_Click(sender As Object, e As EventArgs) Handles tsmCancel.Click
        CancelAnnot()
    End Sub

    ''' <summary>
    ''' Drops unsaved edits by clearing mbAdded, ending annotation mode and reloading the saved
    ''' annotations for this page.
    ''' </summary>
    Private Sub CancelAnnot()
        mbAdded = False
        endAnnot()
        GlobalVar.loadAnnotations(picviewer, mySong)
        Try
            ' With no AnnotPath, no saved set exists, so any annotations left are deleted and the
            ' empty page is saved.
            If thispicviewer.GetAnnotationCount > 0 And picviewer.AnnotPath = "" Then
                ' The loop bound is read once, and each delete shifts the rest down, so deleting
                ' index 0 that many times removes all of them; for example, 3 annotations take 3
                ' deletions.
                For j = 1 To thispicviewer.GetAnnotationCount
                    thispicviewer.DeleteAnnotation(0)
                Next
                thispicviewer.SaveAnnotationsToPage()
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub tsmDelete_Click(sender As Object, e As EventArgs) Handles tsbDelete.Click
        RemoveAnnotation()
    End Sub

    Private Sub tsbSaveAnnot_Click(sender As Object, e As EventArgs) Handles tsmSave.Click
        ' Saving cancels any pending interactive add regardless of mbKeepDrawing, so a half-drawn
        ' annotation is not saved.
        thispicviewer.CancelLastAnnotInteractiveAdd()
        SaveAnnotations()
    End Sub

    Private Sub removeAllAnnots()
        ' The user is offered a save before every annotation is deleted with the same index-0
        ' loop.
        promptSaveAnnot()

        For j = 1 To thispicviewer.GetAnnotationCount
            thispicviewer.DeleteAnnotation(0)
        Next
    End Sub




    Private Sub tsmCloseMenu_Click(sender As Object, e As EventArgs) Handles tsmCloseMenu.Click
        msOnScreen.Visible = False
    End Sub

    ''' <summary>
    ''' Builds an Escape key event so the menu item follows the same path as pressing Escape.
    ''' </summary>
    Private Sub tsmEscape_Click(sender As Object, e As EventArgs) Handles tsmEscape.Click
        Dim evt As New KeyEventArgs(Keys.Escape)
        FullScreen_KeyDown(sender, evt)
    End Sub

    Private Sub tsmDeleteAll_Click(sender As Object, e As EventArgs) Handles tsmDeleteAll.Click
        Try
            If thispicviewer.GetAnnotationCount() > 0 Then
                ' Deletes only after OK; cancelling leaves the page unchanged.
                If MsgBox(LanguageStrings.getAnnotMessage("Remove all annotations from this page?"), vbOKCancel + vbQuestion, LanguageStrings.getAnnotMessage("Confirm delete")) = vbOK Then
                    For j = 1 To thispicviewer.GetAnnotationCount
                        thispicviewer.DeleteAnnotation(0)
                    Next
                End If
            Else
                MessageBox.Show(LanguageStrings.getAnnotMessage("Nothing to delete"), LanguageStrings.getAnnotMessage("No annotations"))
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Plus and minus menu items are passed to the key handler as the keypad Add and Subtract keys.
    ''' </summary>
    Private Sub tsmplus_Click(sender As Object, e As EventArgs) Handles tsmplus.Click
        FullScreen_KeyDown(sender, New KeyEventArgs(Keys.Add))
    End Sub

    Private Sub tsmminus_Click(sender As Object, e As EventArgs) Handles tsmminus.Click
        FullScreen_KeyDown(sender, New KeyEventArgs(Keys.Subtract))
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim tbOpenFile As New OpenFileDialog
        Try
            tbOpenFile.RestoreDirectory = True
            ' Cancelling leaves FileName empty, so the existing link text is kept.
            ' RestoreDirectory puts the working directory back after the dialog closes.
            tbOpenFile.ShowDialog()
            If tbOpenFile.FileName <> "" Then
                tbLink.Text = tbOpenFile.FileName
            End If
        Catch ex As Exception
        End Try
        tbOpenFile = Nothing
    End Sub

End Class
