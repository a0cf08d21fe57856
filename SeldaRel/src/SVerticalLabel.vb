''' <summary>
''' Draws a label's text rotated 270 degrees, so it reads from bottom to top, and holds no data
''' value. Draw lays out once, fills the background, clips to the element when it is not auto-sized,
''' then rotates and translates the canvas to centre the text.
''' </summary>
Public Class SVerticalLabel
  Inherits PageElement

  ''' <summary>
  ''' Measured size of the unrotated text: Width runs along the text and Height is the line height,
  ''' so both are swapped when applied to the rotated element.
  ''' </summary>
  Private _stringSize As Size

  Public Sub New(baseFont As Font, styles As Styles)
    MyBase.New(baseFont, styles, String.Empty)
  End Sub

  ''' <summary>
  ''' A label has no value; the setter discards input.
  ''' </summary>
  Public Overrides Property Value As String
    Get
      Return String.Empty
    End Get
    Set
    End Set
  End Property

  Public Overrides Sub Draw(canvas As Graphics, drawMode As PageElement.DrawModes)
    If Not Visible Then
      Return
    End If
    PerformLayout(canvas, drawMode)

    If BackColor <> Color.Transparent Then
      Using backBrush As New SolidBrush(BackColor)
        canvas.FillRectangle(backBrush, ClientAreaRect)
      End Using
    End If

    If Text.Length = 0 Then
      Return
    End If

    If Not AutoSize Then
      Dim newClip As New Drawing2D.GraphicsPath
      Dim rctText As New RectangleF(ZoomX, ZoomY, ZoomWidth, ZoomHeight)
      newClip.AddRectangle(rctText)
      canvas.SetClip(newClip)
    End If

    Dim fontBrush As New SolidBrush(ForeColor)

    _stringSize = GetLabelSize(canvas, drawMode)

    ' Centring after the rotation: with an element 20 wide and 100 high and text 80 by 14, xx =
    ' ZoomX + 3 and yy = ZoomY + 90 + g_ScaleRatio, giving the bottom start point of the upward
    ' text.
    Dim xx As Integer = ZoomX + (ZoomWidth - _stringSize.Height) / 2
    Dim yy As Integer = ZoomY + ZoomHeight - (ZoomHeight - _stringSize.Width) / 2 + g_ScaleRatio

    ' The transform is reset so the rotation happens about the origin, the appended translation
    ' then moves the origin to (xx, yy), and Restore brings back the caller's state.
    Dim gr_state As Drawing2D.GraphicsState = canvas.Save()
    canvas.ResetTransform()

    canvas.RotateTransform(270)
    canvas.TranslateTransform(xx, yy, Drawing2D.MatrixOrder.Append)

    canvas.DrawString(Text, ZoomFont, fontBrush, 0, 0)
    fontBrush.Dispose()
    canvas.Restore(gr_state)

    If Not AutoSize Then
      canvas.ResetClip()
    End If
  End Sub

  Private Sub PerformLayout(canvas As Graphics, drawMode As PageElement.DrawModes)

    If LayoutComplete Then
      Return
    End If

    ' Auto-size swaps the measured dimensions into the element size; this runs only until
    ' LayoutComplete is set.
    If AutoSize Then
      _stringSize = GetLabelSize(canvas, drawMode)
      BaseWidth = _stringSize.Height
      BaseHeight = _stringSize.Width
    End If

    LayoutComplete = True
  End Sub

  Private Function GetLabelSize(canvas As Graphics, drawMode As PageElement.DrawModes) As Size
    If MyBase.Text.Length = 0 Then
      Return New Size(0, 0)
    ElseIf drawMode = DrawModes.Print Then
      Dim strFMT As New StringFormat()
      strFMT.Alignment = StringAlignment.Near
      strFMT.LineAlignment = StringAlignment.Near
      strFMT.Trimming = StringTrimming.None
      strFMT.FormatFlags = StringFormatFlags.MeasureTrailingSpaces

      Dim rctText As New RectangleF(0, 0, Int32.MaxValue, Int32.MaxValue)
      Dim rReg() As Region
      Dim fntSize As RectangleF
      Dim cra(0) As CharacterRange

      cra(0) = New CharacterRange(0, MyBase.Text.Length)
      strFMT.SetMeasurableCharacterRanges(cra)
      ReDim rReg(0)

      rReg = canvas.MeasureCharacterRanges(MyBase.Text, ZoomFont, rctText, strFMT)

      fntSize = rReg(rReg.Count() - 1).GetBounds(canvas)
      Return New Size(fntSize.Right + 1, fntSize.Bottom + 1)
    Else
      Dim flag As TextFormatFlags = TextFormatFlags.NoPadding
      Dim textSize As Size = TextRenderer.MeasureText(canvas, MyBase.Text, ZoomFont, New Size(Int32.MaxValue, Int32.MaxValue), flag)
      Return New Size(textSize.Width + 1, textSize.Height + 1)
    End If
  End Function


  Public Overrides Sub ChangeCaption(newCaption As String)
    Text = newCaption
  End Sub

  Public Overrides Sub WriteData(xb As DalviZo.DalviZo)
    ' do nothing
  End Sub

  Public Shadows Function Clone() As SVerticalLabel
    Return DirectCast(MemberwiseClone(), SVerticalLabel)
  End Function

End Class
