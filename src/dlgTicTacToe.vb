''' <summary>
''' A two-player noughts-and-crosses dialog that plays repeated games and keeps a running score for
''' the session. Each of the nine board buttons routes through BTN_Click to TTTButton_Click, which
''' marks the square, flips the turn and then calls CheckForWinner. A line of three goes to
''' EndTheGame, and a full board counts as a draw. Both outcomes end in ResetTheBoard, which clears
''' the squares and copies the shared counters into the score boxes. The counters and the turn carry
''' over from one game to the next, so whoever would have moved next opens the new game.
''' </summary>
Friend Class dlgTicTacToe
    ''' <summary>
    ''' 1 means O moves next and 2 means X moves next; TTTButton_Click flips it after every mark.
    ''' </summary>
    Private _whichTurn As Integer = 1
    ''' <summary>
    ''' Set only by CheckForWinner (1 for O, 2 for X) and read by EndTheGame; it goes back to 0 once
    ''' the board is reset.
    ''' </summary>
    Private _winner As Integer = 0
    Private _player1Wins As Integer = 0
    Private _player2Wins As Integer = 0
    Private _ctrDraws As Integer = 0
    Private _ctrGames As Integer = 0

    Friend Sub ShowTicTacToeGame()
        Try
            _myName = "TicTacToe."

            ' Shows the form modally, so this call does not return until the dialog closes.
            ShowDialog()

        Catch ex As Exception
            gLogs.WriteErrorLog("ShowTicTacToeGame Failed:" & vbNewLine & ex.Message & vbNewLine & ex.ToString(), True, False)
        End Try
    End Sub
    Private Sub dlgTicTacToe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, whatever the reason, passing the form and an empty string to
        ' gForms.LocateMeSave.
        gForms.LocateMeSave(Me, "")
    End Sub

    ''' <summary>
    ''' Zeroes every session counter and gives O the first move, then redraws the board so the score
    ''' boxes show the zeros.
    ''' </summary>
    Private Sub ClearTicTacToe()
        Try
            '    Whose turn next
            _whichTurn = 1
            '    Counts
            _ctrGames = 0
            _player1Wins = 0
            _player2Wins = 0
            _ctrDraws = 0

            ResetTheBoard()

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub BTN_Click(sender As Object, e As EventArgs) Handles btnTTT0.Click, btnTTT1.Click, btnTTT2.Click, btnTTT3.Click, btnTTT4.Click, btnTTT5.Click, btnTTT6.Click, btnTTT7.Click, btnTTT8.Click

        ' Any error in this handler is skipped silently rather than raised to the form.
        On Error Resume Next

        Dim mButton As Button
        mButton = CType(sender, Button)
        Dim mIndex As Integer
        ' The square index comes from the last character of the control name, so "btnTTT7" gives
        ' 7; this depends on the names ending in a single digit from 0 to 8.
        mIndex = CInt(mButton.Name.Substring(mButton.Name.Length - 1, 1))
        TTTButton_Click(mIndex)

    End Sub

    Private Sub TTTButton_Click(btnIndex As Integer)
        ' O is the default mark and the one used when _whichTurn is 1.
        Dim mPlayer = "O"
        Try
            '    Button clicked
            '    Set who's turn it is and if you click on one already clicked
            If _whichTurn = 1 Then
                mPlayer = "O"
            Else
                mPlayer = "X"
            End If

            Select Case btnIndex
                Case 0
                    btnTTT0.Text = mPlayer
                    ' Disabling the square after marking it keeps it from being taken twice, so
                    ' every mark on the board is final until ResetTheBoard.
                    btnTTT0.Enabled = False
                Case 1
                    btnTTT1.Text = mPlayer
                    btnTTT1.Enabled = False
                Case 2
                    btnTTT2.Text = mPlayer
                    btnTTT2.Enabled = False
                Case 3
                    btnTTT3.Text = mPlayer
                    btnTTT3.Enabled = False
                Case 4
                    btnTTT4.Text = mPlayer
                    btnTTT4.Enabled = False
                Case 5
                    btnTTT5.Text = mPlayer
                    btnTTT5.Enabled = False
                Case 6
                    btnTTT6.Text = mPlayer
                    btnTTT6.Enabled = False
                Case 7
                    btnTTT7.Text = mPlayer
                    btnTTT7.Enabled = False
                Case 8
                    btnTTT8.Text = mPlayer
                    btnTTT8.Enabled = False
            End Select
            '    Change turn order
            If _whichTurn = 1 Then
                _whichTurn = 2
                lblTurn.Text = "Player X - Your Turn Now... Player O - You're up next!"
            Else
                _whichTurn = 1
                lblTurn.Text = "Player O - Your Turn Now... Player X - You're up next!"
            End If

            ' Runs after every single move, so at most one new line of three can appear between
            ' checks.
            CheckForWinner()
        Catch ex As Exception
            gLogs.WriteErrorLog("ButtonClick Failed:" & vbNewLine & ex.Message & vbNewLine & ex.ToString(), True, False)
        Finally

        End Try
    End Sub

    Private Sub CheckForWinner()
        Try
            '    did you win? then reset board and counts
            Dim mCountO As Integer
            Dim mCountX As Integer
            Dim mTotal As Integer

            Dim mFound As Boolean
            mFound = False

            '    Test to see if O has won
            If btnTTT0.Text = "O" And btnTTT1.Text = "O" And btnTTT2.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT3.Text = "O" And btnTTT4.Text = "O" And btnTTT5.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT6.Text = "O" And btnTTT7.Text = "O" And btnTTT8.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT0.Text = "O" And btnTTT3.Text = "O" And btnTTT6.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT1.Text = "O" And btnTTT4.Text = "O" And btnTTT7.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT2.Text = "O" And btnTTT5.Text = "O" And btnTTT8.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT0.Text = "O" And btnTTT4.Text = "O" And btnTTT8.Text = "O" Then
                _winner = 1
                mFound = True

            ElseIf btnTTT2.Text = "O" And btnTTT4.Text = "O" And btnTTT6.Text = "O" Then
                _winner = 1
                mFound = True
            End If

            '    Test to see if X has won
            If btnTTT0.Text = "X" And btnTTT1.Text = "X" And btnTTT2.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT3.Text = "X" And btnTTT4.Text = "X" And btnTTT5.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT6.Text = "X" And btnTTT7.Text = "X" And btnTTT8.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT0.Text = "X" And btnTTT3.Text = "X" And btnTTT6.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT1.Text = "X" And btnTTT4.Text = "X" And btnTTT7.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT2.Text = "X" And btnTTT5.Text = "X" And btnTTT8.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT0.Text = "X" And btnTTT4.Text = "X" And btnTTT8.Text = "X" Then
                _winner = 2
                mFound = True

            ElseIf btnTTT2.Text = "X" And btnTTT4.Text = "X" And btnTTT6.Text = "X" Then
                _winner = 2
                mFound = True
            End If

            If mFound Then
                ' EndTheGame clears the board before the draw count below runs. A win on the ninth
                ' move therefore leaves mTotal at 0 and is not also scored as a draw.
                EndTheGame()
            End If

            '    Test for draw (9 turns gone)
            mCountO = 0
            If btnTTT0.Text = "O" Then mCountO += 1
            If btnTTT1.Text = "O" Then mCountO += 1
            If btnTTT2.Text = "O" Then mCountO += 1
            If btnTTT3.Text = "O" Then mCountO += 1
            If btnTTT4.Text = "O" Then mCountO += 1
            If btnTTT5.Text = "O" Then mCountO += 1
            If btnTTT6.Text = "O" Then mCountO += 1
            If btnTTT7.Text = "O" Then mCountO += 1
            If btnTTT8.Text = "O" Then mCountO += 1

            mCountX = 0
            If btnTTT0.Text = "X" Then mCountX += 1
            If btnTTT1.Text = "X" Then mCountX += 1
            If btnTTT2.Text = "X" Then mCountX += 1
            If btnTTT3.Text = "X" Then mCountX += 1
            If btnTTT4.Text = "X" Then mCountX += 1
            If btnTTT5.Text = "X" Then mCountX += 1
            If btnTTT6.Text = "X" Then mCountX += 1
            If btnTTT7.Text = "X" Then mCountX += 1
            If btnTTT8.Text = "X" Then mCountX += 1

            mTotal = mCountO + mCountX

            ' Nine marks with no winner counts as a draw. The turn is not reset, so after O opens
            ' and makes five of the nine moves, X opens the next game.
            If mTotal = 9 Then
                MessageBox.Show("Draw!", "Results")
                ' The counters go up before ResetTheBoard so that the reset shows the new totals.
                _ctrGames += 1
                _ctrDraws += 1
                Call ResetTheBoard()
                _winner = 0
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub EndTheGame()
        Try
            '    called when we win. Declare the winner, reset (with a draw) and if have several games show winner/leader
            Dim mMessage As String


            ' Any _winner other than 1 is reported as an X win.
            If _winner = 1 Then
                mMessage = "Player O Wins!" & Environment.NewLine & "Player X Goes Next..."
                _player1Wins += 1
            Else
                mMessage = "Player X Wins!" & Environment.NewLine & "Player O Goes Next..."
                _player2Wins += 1
            End If
            '    declare leader

            mMessage += Environment.NewLine & Environment.NewLine

            ' The lead text compares the running totals. For example, O on 2 and X on 1 gives
            ' "Player O is in the lead with 2!", and equal totals give the tie message.
            If _player1Wins > _player2Wins Then
                mMessage += "Player O is in the lead with " & _player1Wins & "!"
            ElseIf _player2Wins > _player1Wins Then
                mMessage += "Player X is in the lead with " & _player2Wins & "!"
            Else
                mMessage += "The scores are tied at " & _player1Wins & "!"
            End If

            MessageBox.Show("EndTheGame: " & mMessage, "Error")

            '    do round incrementers
            _ctrGames += 1

            '    reset baord
            ResetTheBoard()
            ' Clearing the winner stops the next game from starting with a stale result.
            _winner = 0

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes all nine squares empty and clickable again, then refreshes the four score boxes from
    ''' the fields. Callers must update the counters before calling this.
    ''' </summary>
    Private Sub ResetTheBoard()
        Try
            '    Clear the board and set counters in dialog
            btnTTT0.Text = ""
            btnTTT1.Text = ""
            btnTTT2.Text = ""
            btnTTT3.Text = ""
            btnTTT4.Text = ""
            btnTTT5.Text = ""
            btnTTT6.Text = ""
            btnTTT7.Text = ""
            btnTTT8.Text = ""

            btnTTT0.Enabled = True
            btnTTT1.Enabled = True
            btnTTT2.Enabled = True
            btnTTT3.Enabled = True
            btnTTT4.Enabled = True
            btnTTT5.Enabled = True
            btnTTT6.Enabled = True
            btnTTT7.Enabled = True
            btnTTT8.Enabled = True

            txtGames.Text = _ctrGames.ToString
            txtScore1.Text = _player1Wins.ToString
            txtScore2.Text = _player2Wins.ToString
            txtDraws.Text = _ctrDraws.ToString

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub SelectAllText(ByRef txtBox As TextBox)
        Try
            ' Select gives the box focus, and the range from 0 to the text length then highlights
            ' all of its text; an empty box gets a zero-length selection.
            With txtBox
                .Select()
                .SelectionStart = 0
                .SelectionLength = .Text.Length
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' The dialog closes with OK only when ValidateInput returns True; otherwise it stays
            ' open.
            If ValidateInput() Then
                DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Function ValidateInput() As Boolean
        Dim mOk As Boolean = False
        Try

            ' The result is True whenever the Try body completes; only an exception makes it
            ' False, and that is logged without stopping.
            mOk = True
        Catch ex As Exception
            mOk = False
            gLogs.WriteErrorLog("ValidateInput" & vbNewLine & ex.Message & vbNewLine & ex.ToString(), False, False)
        End Try
        Return mOk
    End Function
End Class
