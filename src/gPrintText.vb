''' <summary>
''' Prints plain text or RTF through a ctrlRichText control, first turning plain text into RTF with
''' a temporary RichTextBox. PrintSimpleTextReport formats a DataTable as text and hands it to
''' PrintText in a monospaced font. PrintText fills the date placeholders in plain text through
''' UpdateRTFDocumentDatesOnly before converting it, and passes orientation and printer settings to
''' the control before printing.
''' </summary>
Friend NotInheritable Class gPrintText
#Region "Module-level Declarations"
    Private Shared _delimPipe As String = "|"
    Private Shared _myName As String = "gPrintText."
#End Region

#Region "Internal Functions"
    Friend Shared Sub PrintSimpleTextReport(ByRef dtTbl As DataTable, tableName As String, labelTemplate As String,
                                            fieldNamesPrint As String, fieldTypesPrint As String, fieldFrmtsPrint As String,
                                            formTitle As String, Optional prtSettings As String = "", Optional pgOrientation As Integer = 0)

        ' Courier New is monospaced, so every character takes the same width and the text's
        ' spacing is kept on paper; the font is disposed in Finally once printing returns.
        Dim tmpFont As New Font("Courier New", 9, FontStyle.Regular)

        Try
            If (dtTbl IsNot Nothing) Then
                Dim tmpTextData As String = gText.ConvertDataToText(dtTbl,
                                                      fieldNamesPrint,
                                                      fieldTypesPrint,
                                                      fieldFrmtsPrint,
                                                      9,
                                                      pgOrientation,
                                                      formTitle,
                                                      True,
                                                      0)
                ' An empty conversion result prints nothing.
                If (tmpTextData.Length > 0) Then
                    PrintText(tmpTextData,
                              tmpFont, False,
                              prtSettings,
                              formTitle,
                              pgOrientation)
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            tmpFont.Dispose()
        End Try
    End Sub

    Friend Shared Sub PrintText(textData As String,
                                Optional textFont As Font = Nothing,
                                Optional textIsRTF As Boolean = False,
                                Optional printSettings As String = "",
                                Optional documentName As String = "",
                                Optional pgOrientation As Integer = 0)

        Dim tmpCtrlRichText As New ctrlRichText
        Dim tmpFinalText As String = ""

        Try
            ' Plain text is placed in a RichTextBox so that its Rtf property yields RTF markup
            ' carrying the chosen font, which is Arial 9 when none is given.
            If (Not textIsRTF) Then
                Dim tmpRTF As New RichTextBox

                With tmpRTF
                    If (textFont IsNot Nothing) Then
                        .Font = textFont
                    Else
                        .Font = New Font("Arial", 9, FontStyle.Regular)
                    End If

                    Dim tmpTextData As String = textData
                    ' The placeholders are filled in a copy; if that fails, the copy is discarded
                    ' and the original text is printed with its keys left in place.
                    If (UpdateRTFDocumentDatesOnly(tmpTextData)) Then
                        .Text = tmpTextData
                        tmpFinalText = .Rtf
                    Else
                        .Text = textData
                        tmpFinalText = .Rtf
                    End If

                    .Dispose()
                    tmpRTF = Nothing
                End With
            Else
                ' RTF input goes to the printer unchanged, and its date placeholders are not
                ' filled on this path.
                tmpFinalText = textData
            End If

            If (tmpFinalText.Length > 0) Then
                ' Orientation and settings are assigned before PrintRTFText so that the call
                ' prints with them.
                tmpCtrlRichText.OrientationSetting = pgOrientation
                tmpCtrlRichText.PrintSettings = printSettings
                tmpCtrlRichText.PrintRTFText(tmpFinalText)
            End If

        Catch ex As Exception
            WriteErrorLog(_myName & "PrintText:" & vbCrLf &
                          ex.Message & vbCrLf &
                          ex.ToString, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every [[Short Date]] and [[Long Date]] key with today's date in the current
    ''' culture's short or long format; text holding [[Short Date]] twice gets both replaced,
    ''' because String.Replace changes all occurrences. rtfText is written back only at the end, so
    ''' after an exception it is left unchanged and False is returned. A Nothing input throws on
    ''' Contains and likewise returns False.
    ''' </summary>
    Friend Shared Function UpdateRTFDocumentDatesOnly(ByRef rtfText As String) As Boolean
        Dim result As Boolean = True

        Dim tmpShortDate As String = Format(Date.Today, "Short Date")
        Dim tmpLongDate As String = Format(Date.Today, "Long Date")
        Dim tmpShortKey As String = "[[Short Date]]"
        Dim tmpLongKey As String = "[[Long Date]]"

        Try
            Dim tmpText As String = rtfText
            If (tmpText.Contains(tmpShortKey)) Then
                tmpText = tmpText.Replace(tmpShortKey, tmpShortDate)
            End If

            If (tmpText.Contains(tmpLongKey)) Then
                tmpText = tmpText.Replace(tmpLongKey, tmpLongDate)
            End If

            rtfText = tmpText
        Catch ex As Exception
            result = False
            WriteErrorLog(_myName & "UpdateRTFDocumentWithData:" & vbCrLf &
                          ex.Message & vbCrLf &
                          ex.ToString, True, False)
        End Try

        Return result
    End Function

#End Region

End Class
