' Runs a Find/Replace dialog that takes its starting state from shared variables and writes the
' user's choices back to them before closing. The same form has two layouts chosen by its caption.
' "Find" hides the replacement controls, and in that layout the Replace button switches to the
' full Replace layout instead of acting. Find, Replace and Replace All set funSearchFor to 0, 1 or
' 2, add the previous search and replacement terms to two history strings when they change, save
' the window position, and close with Result True when the search text is non-empty. ComboVector
' and ComboVec_Replace keep each history to 15 terms, newest first, and refill the drop-down lists
' from them.
Option Strict On

Partial Public Class frmFind
  ' ****************************************************************************************
  Private oImgVar As New ImagingVariables
  ''' <summary>
  ''' Only Find, Replace and Replace All set this to True, and only just before closing with
  ''' non-empty search text; closing any other way leaves it False.
  ''' </summary>
  Public Result As Boolean = False
  ' ****************************************************************************************
  Public Sub New()
    ' ************************************************************************************
    MyBase.New()
    ' ************************************************************************************
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    ' ************************************************************************************
    'Add any initialization after the InitializeComponent() call
    ' ************************************************************************************
  End Sub
  ' ************************************************************************************************
  Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      ' **********************************************************
      ' 1.3.0
      Me.ComboVector("")                                          '----- This procedure is the very first one implemented to vectorize combo boxes
      ' Both calls pass an empty string, so they only refill the drop-down lists from the stored
      ' history strings and add no term.
      Me.ComboVec_Replace("")                                     '----- This procedure is the very first one implemented to vectorize combo boxes
      ' **********************************************************
      cbxFind.Text = funStrFind                                   '09-456
      cbxReplace.Text = funStrReplace                             '09-456
      chbMatch.Checked = funMatchCase                             '09-456
      chbUp.Checked = funSearchUp                                 '09-456
      ' The dialog reopens where it was last left, because each action button stores Top and Left
      ' back into these variables.
      Me.Top = funDraggedTop                                      '09-456
      Me.Left = funDraggedLeft                                    '09-456
      ' **********************************************************
      If Me.Text = "Find" Then
        ' **********************************************************
        Me.Height = btnReplaceAll.Top + btnReplaceAll.Height + 7 + SystemInformation.CaptionHeight + (SystemInformation.Border3DSize.Height * 2)
        ' **********************************************************
        Label2.Visible = False
        cbxReplace.Visible = False
        ' In the Find layout the Replace button carries this image and acts as the switch to the
        ' Replace layout; btnReplace_Click removes the image when it switches.
        btnReplace.Image = Me.oImgVar.ImageFromBytes(Me.oImgVar.ReplGif)
        btnReplaceAll.Visible = False
        ' With Replace All hidden, Close moves up into its row, one button height plus 7 pixels
        ' below Replace.
        btnClose.Top = btnReplace.Top + btnReplace.Height + 7
      Else
        ' In the Replace layout the form ends 7 pixels below Close, plus room for the caption bar
        ' and the top and bottom 3D borders.
        Me.Height = btnClose.Top + btnClose.Height + 7 + SystemInformation.CaptionHeight + (SystemInformation.Border3DSize.Height * 2)
      End If
      ' **********************************************************
    Catch e1 As Exception
      ' ----- nothing
    End Try
  End Sub

  ''' <summary>
  ''' Result and the shared text and position variables stay as they were, so edits to the two boxes
  ''' are not kept; the check boxes have already saved their state.
  ''' </summary>
  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Me.Close()
    ' **********************************************************
  End Sub
  ''' <summary>
  ''' In the Find layout this only switches the form to the Replace layout; in the Replace layout it
  ''' records a single replace request and closes.
  ''' </summary>
  Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      ' **********************************************************
      If Me.Text = "Find" Then
        ' **********************************************************
        Me.Text = "Replace"
        ' The height uses Close's position before it moves down a row, so the doubled (height + 7)
        ' term covers both the move and the row Close then fills. Example with Replace at 40 and
        ' both buttons 23 high: Close is at 70, the height reaches 70 + 60 = 130, which is 7 below
        ' Close's new bottom of 100 + 23.
        Me.Height = btnClose.Top + ((btnClose.Height + 7) * 2) + SystemInformation.CaptionHeight + (SystemInformation.Border3DSize.Height * 2)
        ' **********************************************************
        Label2.Visible = True
        btnReplace.Image = Nothing
        cbxReplace.Visible = True
        btnReplaceAll.Visible = True
        ' Replace All takes the row under Replace and Close the row under that; each row is the
        ' button height plus 7 pixels.
        btnReplaceAll.Top = btnReplace.Top + btnReplace.Height + 7
        btnClose.Top = btnReplace.Top + ((btnReplace.Height + 7) * 2)
        ' **********************************************************
      Else
        ' **********************************************************
        funSearchFor = 1
        ' **********************************************************
        If funStrFind = cbxFind.Text Then                         '09-456
          ' ----- nothing
        Else
          ' The argument is the term held before this click, not the newly typed one, so a term
          ' enters the history only once a later search replaces it.
          Me.ComboVector(funStrFind)
          ' Reset only when the search term changes; an unchanged term keeps its earlier value.
          funStrFindLength = False
        End If
        funStrFind = cbxFind.Text                                 '09-456
        If funStrReplace = cbxReplace.Text Then                   '09-456
          ' ----- nothing
        Else
          Me.ComboVec_Replace(funStrReplace)
        End If
        funStrReplace = cbxReplace.Text                           '09-456
        funDraggedTop = Me.Top                                    '09-456
        funDraggedLeft = Me.Left                                  '09-456
        ' Result starts False on each click, so an empty search box leaves the dialog open with no
        ' request.
        Result = False
        If funStrFind = String.Empty Then
          ' ----- textbox empty
        Else
          Result = True
          Me.Close()
        End If
        ' Set even when the search box is empty and the dialog stays open.
        funShowFindDlg = True                                     '09-456
      End If
    Catch e1 As Exception
      ' ----- nothing
    End Try
    ' **********************************************************
  End Sub
  ''' <summary>
  ''' Follows the Replace-layout steps of btnReplace_Click with funSearchFor 2 and no layout check.
  ''' This button is visible only in the Replace layout.
  ''' </summary>
  Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      funSearchFor = 2
      If funStrFind = cbxFind.Text Then                           '09-456
        ' ----- nothing
      Else
        Me.ComboVector(funStrFind)
        funStrFindLength = False
      End If
      funStrFind = cbxFind.Text                                   '09-456
      If funStrReplace = cbxReplace.Text Then                     '09-456
        ' ----- nothing
      Else
        Me.ComboVec_Replace(funStrReplace)
      End If
      funStrReplace = cbxReplace.Text                             '09-456
      funDraggedTop = Me.Top                                      '09-456
      funDraggedLeft = Me.Left                                    '09-456
      Result = False
      If funStrFind = String.Empty Then
        ' ----- textbox empty
      Else
        Result = True
        Me.Close()
      End If
      funShowFindDlg = True                                       '09-456
    Catch e1 As Exception
      ' ----- nothing
    End Try
    ' **********************************************************
  End Sub
  ''' <summary>
  ''' Runs in both layouts and stores only the search term; funStrReplace and the replace history
  ''' are not updated here, even if the Replace box was edited.
  ''' </summary>
  Public Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      ' **********************************************************
      funSearchFor = 0
      ' **********************************************************
      If funStrFind = cbxFind.Text Then                           '09-456
        ' ----- nothing
      Else
        Me.ComboVector(funStrFind)
        funStrFindLength = False
      End If
      funStrFind = cbxFind.Text                                   '09-456
      funDraggedTop = Me.Top
      funDraggedLeft = Me.Left
      ' **********************************************************
      Result = False
      If funStrFind = String.Empty Then
        ' ----- textbox empty
      Else
        Result = True
        Me.Close()
      End If
      ' **********************************************************
      funShowFindDlg = True                                       '09-456
      ' **********************************************************
    Catch e1 As Exception
      ' ----- nothing
    End Try
  End Sub
  Private Sub cbxFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxFind.KeyDown
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      ' Enter runs Find and Escape runs Close by raising those buttons' Click handlers.
      If e.KeyCode = Keys.Enter Then
        btnFind.PerformClick()
      End If
      '
      If e.KeyCode = Keys.Escape Then
        btnClose.PerformClick()
      End If
    Catch e1 As Exception
      ' ----- nothing
    End Try
  End Sub
  Private Sub cbxReplace_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxReplace.KeyDown
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    Try
      ' This box is visible only in the Replace layout, so Enter here reaches the replacing branch
      ' of btnReplace_Click rather than the layout switch.
      If e.KeyCode = Keys.Enter Then
        btnReplace.PerformClick()
      End If
      '
      If e.KeyCode = Keys.Escape Then
        btnClose.PerformClick()
      End If
    Catch e1 As Exception
      ' ----- nothing
    End Try
  End Sub
  ''' <summary>
  ''' Each check box writes straight to its shared flag when its state changes, so the setting is
  ''' kept even when the dialog is closed with Close.
  ''' </summary>
  Private Sub chbMatch_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbMatch.CheckStateChanged
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    funMatchCase = chbMatch.Checked                               '09-456
  End Sub
  Private Sub chbUp_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbUp.CheckStateChanged
    ' **********************************************************
    ' 1.3.0
    ' **********************************************************
    funSearchUp = chbUp.Checked                                   '09-456
  End Sub
  ''' <summary>
  ''' Puts strNewEntry at the front of the search history funStr_Find unless it is empty or already
  ''' there, trims the history to 15 terms, and refills cbxFind in stored order. Each term in the
  ''' string is followed by a three-character terminator: a space, a caret and Chr(28).
  ''' </summary>
  Private Function ComboVector(Optional ByVal strNewEntry As String = "") As Object ' -> USES funStr_Find here
    ' ****************************************************************************************
    Try
      Dim blnEntryIsRedundant As Boolean = False
      ' ****************************************************************************************
      ' 09-456 bug fix
      ' Tests for the empty string String.Empty ("") introduced to exclude it from combo list
      ' and start the combo vector with a valid string
      ' Points 09-456 to funStrFind = cbxFind.Text
      ' ****************************************************************************************
      If strNewEntry = String.Empty Then
        ' An empty entry is never stored; the list is only refilled from the current history.
        GoTo SkipDuplicateRemoval                                 '09-456
      End If
      '
      If InStr(" ^" & Chr(28) & funStr_Find, " ^" & Chr(28) & strNewEntry & " ^" & Chr(28)) > 0 Then
        ' Prefixing the history with a terminator lets the first term match the same
        ' terminator-term-terminator pattern as the rest, so only a whole entry counts. With
        ' history "ab" T "cd" T, "b" is not found but "ab" is. A duplicate keeps its old position
        ' and is not moved to the front.
        blnEntryIsRedundant = True
      End If
      '
      If blnEntryIsRedundant Then
        ' ----- nothing
      Else
        ' The newest term goes first, so item 0 of the list is the most recent addition.
        funStr_Find = strNewEntry & " ^" & Chr(28) & funStr_Find
        Dim intVeloIndex, intVeloCount As Integer     ' detarminds the end of the useful combo array
        intVeloIndex = -2
        intVeloCount = 1
        Do
          ' Searching from 3 past the last hit steps over that terminator; -2 makes the first
          ' search start at 1, so a short newest term's terminator counts. When the loop exits
          ' with a count of 16, intVeloIndex holds the 15th terminator.
          intVeloIndex = InStr(intVeloIndex + 3, funStr_Find, " ^" & Chr(28))
          intVeloCount += 1
          ' Ends either at the first missing terminator, meaning 15 or fewer terms and no
          ' trimming, or right after the 15th terminator is found.
          If intVeloIndex = 0 Or intVeloCount > 15 Then
            Exit Do
          End If
        Loop
        ' ----- remove the combo's old entries following the max-number (=15) one
        If intVeloIndex > 0 And intVeloCount = 16 Then            '09-456
          ' Mid keeps the first intVeloIndex + 3 characters, reaching one character past the 15th
          ' terminator. The refill loop below emits only text followed by a terminator, so at most
          ' 15 items appear. Example: with 16 one-letter terms the 15th terminator starts at 58,
          ' so 61 characters remain.
          funStr_Find = Mid(funStr_Find, 1, intVeloIndex + 3)     '09-456
        End If
      End If
' Both paths reach here, and cbxFind is rebuilt from the whole history string.
SkipDuplicateRemoval:

      ' ----- clears the comboBox's items
      cbxFind.Items.Clear()
      ' Repainting is suspended while the items are added and resumed by EndUpdate.
      cbxFind.BeginUpdate()
      '
      Dim intVeloStart, intVeloStop, intVeloLenght As Integer
      ' Starting at -2 makes the first term begin at position 1; each later term begins 3
      ' characters past the previous terminator.
      intVeloStop = -2
      Do
        intVeloStart = intVeloStop + 3
        intVeloStop = InStr(intVeloStart, funStr_Find, " ^" & Chr(28))
        If intVeloStop = 0 Then
          Exit Do
        End If
        ' Example: in "ab" T "cd" T the first terminator is at 3, giving "ab"; the next search
        ' starts at 6, finds the terminator at 8 and gives "cd"; the search from 11 returns 0 and
        ' ends the loop.
        intVeloLenght = intVeloStop - intVeloStart
        ' A term containing the terminator sequence would come back as two items.
        cbxFind.Items.Add(Mid(funStr_Find, intVeloStart, intVeloLenght))
      Loop
      '
      cbxFind.EndUpdate()
      '
    Catch e1 As Exception
      ' ----- nothing
    End Try
    ' ****************************************************************************************
  End Function
  ''' <summary>
  ''' Applies ComboVector's history rules to funStr_Replace and cbxReplace: no empty terms, no
  ''' repeats, newest first, at most 15 items.
  ''' </summary>
  Private Function ComboVec_Replace(Optional ByVal strNewEntry As String = "") As Object ' -> USES funStr_Replace here
    ' ****************************************************************************************
    Try
      Dim blnEntryIsRedundant As Boolean = False
      ' ****************************************************************************************
      ' 09-456 bug fix
      ' Tests for the empty string String.Empty ("") introduced to exclude it from combo list
      ' and start the combo vector with a valid string
      ' Points 09-456 to funStrReplace = cbxReplace.Text
      ' ****************************************************************************************
      If strNewEntry = String.Empty Then
        ' Empty entries are skipped here too, so the list is only refilled.
        GoTo SkipDuplicateRemoval                                 '09-456
      End If
      '
      If InStr(" ^" & Chr(28) & funStr_Replace, " ^" & Chr(28) & strNewEntry & " ^" & Chr(28)) > 0 Then
        blnEntryIsRedundant = True
      End If
      '
      If blnEntryIsRedundant Then
        ' ----- nothing
      Else
        ' The new replacement term goes in front of the existing history.
        funStr_Replace = strNewEntry & " ^" & Chr(28) & funStr_Replace
        Dim intVeloIndex, intVeloCount As Integer     '09-09444 detarminds the end of the useful combo array
        intVeloIndex = -2
        intVeloCount = 1
        Do
          intVeloIndex = InStr(intVeloIndex + 3, funStr_Replace, " ^" & Chr(28))
          intVeloCount += 1
          If intVeloIndex = 0 Or intVeloCount > 15 Then
            Exit Do
          End If
        Loop
        ' ----- remove the combo's old entries following the max-number (=15) one
        If intVeloIndex > 0 And intVeloCount = 16 Then            '09-456
          ' Trims the string just past the 15th terminator, the same as the search history.
          funStr_Replace = Mid(funStr_Replace, 1, intVeloIndex + 3) '09-456
        End If
      End If
' Both paths reach here, and cbxReplace is rebuilt from funStr_Replace.
SkipDuplicateRemoval:
      '
      cbxReplace.Items.Clear()
      cbxReplace.BeginUpdate()
      '
      Dim intVeloStart, intVeloStop, intVeloLenght As Integer
      intVeloStop = -2
      Do
        intVeloStart = intVeloStop + 3
        intVeloStop = InStr(intVeloStart, funStr_Replace, " ^" & Chr(28))
        If intVeloStop = 0 Then
          Exit Do
        End If
        intVeloLenght = intVeloStop - intVeloStart
        ' Each item is the text between the previous terminator and the next one.
        cbxReplace.Items.Add(Mid(funStr_Replace, intVeloStart, intVeloLenght))
      Loop
      '
      cbxReplace.EndUpdate()
      '
    Catch e1 As Exception
      ' ----- nothing
    End Try
    ' ****************************************************************************************
  End Function
End Class
