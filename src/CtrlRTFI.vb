Imports System.Drawing.Printing

''' <summary>
''' The rich-text box of ctrlRichText: read-only while not enabled, passes a double-click on to
''' ctrlRichText, and prints its text page by page.
''' </summary>
Friend Class CtrlRTFI
  Inherits RichTextBox

  ' Raised when the user double-clicks inside the text
  Friend Event _RTFDoubleClick()

  Friend Sub IsEnabled(ByVal value As Boolean)
    ' Purpose   :   A box that is not enabled can still be read, selected and double-clicked,
    '               but not changed
    Me.ReadOnly = Not value
  End Sub

  ''' <summary>
  ''' Draws the text from charFrom up to charTo in the page margins, whole lines only, in the
  ''' box's font and colour, and returns the index of the first character that did not fit.
  ''' </summary>
  Friend Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
    Dim pageText As String = Me.Text.Substring(charFrom, charTo - charFrom)
    Dim charsFitted As Integer = 0
    Dim linesFilled As Integer = 0

    Using fmt As New StringFormat(StringFormatFlags.LineLimit), textBrush As New SolidBrush(Me.ForeColor)
      e.Graphics.MeasureString(pageText, Me.Font, e.MarginBounds.Size, fmt, charsFitted, linesFilled)
      e.Graphics.DrawString(pageText.Substring(0, charsFitted), Me.Font, textBrush, e.MarginBounds, fmt)
    End Using

    Return charFrom + charsFitted
  End Function

  Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
    MyBase.OnDoubleClick(e)
    RaiseEvent _RTFDoubleClick()
  End Sub

End Class
