Namespace Frmプリント範囲

    ''' <summary>
    ''' The key panel at the bottom of the range screen: keys 1 to 24 (F1 to F12, then Shift+F1 to
    ''' Shift+F12) in two rows of 12 buttons, the message line and the progress bar.
    ''' </summary>
    Public Class mCntFP
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Indexed by key number 1 to 24. mcntFP_Init also clears slot 0, but cntsubFP_Disp never
        ''' draws it. Setting these arrays changes nothing on screen until cntsubFP_Disp(1) copies
        ''' them onto the buttons.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>
        ''' Reaches the message line only through cntsubFP_Disp(5), so callers set it and then call
        ''' that mode.
        ''' </summary>
        Public mcntFPstrMsg As String
        ''' <summary>(0) is the bar's maximum, (1) its position.</summary>
        Public mcntFPintPbar(1) As Integer

        ''' <summary>The key buttons by key number (1 to 24); a click raises FP_Click.</summary>
        Public btnF(24) As Button
        ''' <summary>
        ''' AutoSize is off so the size given in OnResize holds whatever the text length.
        ''' </summary>
        Public lblMsg As New Label With {.AutoSize = False, .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Public pbarFP As New ProgressBar

        Public Event FP_Click(ByVal intKey As Integer)

        Public Sub New()
            ' 122 fits the layout from OnResize: message line from 2 to 30, first key row from 34
            ' to 76, second row from 78 to 120.
            Me.Height = 122
            Me.TabStop = False
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbarFP)
            For intI As Integer = 1 To 24
                ' Keys start disabled until cntsubFP_Disp(1) finds mcntFPintF_FUNC set. With no
                ' tab stop, the focus stays in the screen's boxes. Tag carries the key number back
                ' to btnF_Click.
                btnF(intI) = New Button With {.TabStop = False, .Tag = intI, .Enabled = False, .Font = New Font(Me.Font.FontFamily, 9)}
                AddHandler btnF(intI).Click, AddressOf btnF_Click
                Me.Controls.Add(btnF(intI))
            Next
            ' Runs after the buttons exist, because mode 1 writes to every btnF.
            mcntFP_Init()
        End Sub

        Private Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent FP_Click(CInt(CType(sender, Button).Tag))
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ' Setting Height in New already triggers a resize before any button is made. btnF(24)
            ' is made last, so its presence means all 24 exist.
            If btnF(24) Is Nothing Then Exit Sub
            Dim intW As Integer = ClientSize.Width
            ' Example: width 960 gives (960 - 4) \ 12 = 79 pixels per key, never under 40.
            Dim intB As Integer = Math.Max(40, (intW - 4) \ 12)
            lblMsg.SetBounds(2, 2, Math.Max(40, intW - 216), 28)
            ' The bar takes the right 206 pixels, and the message line stops 6 pixels before it.
            pbarFP.SetBounds(intW - 210, 5, 206, 22)
            For intI As Integer = 1 To 24
                ' Key 13 gives (13 - 1) Mod 12 = 0 and (13 - 1) \ 12 = 1, so it sits under key 1
                ' at x 2, y 78.
                btnF(intI).SetBounds(2 + ((intI - 1) Mod 12) * intB, 34 + ((intI - 1) \ 12) * 44, intB - 2, 42)
            Next
        End Sub

        ''' <summary>Clears the keys, the message and the bar, and redraws them.</summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = Color.Empty
                mcntFPcolFColor(intI) = Color.Empty
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ''' <summary>1 redraws the keys from the arrays, 5 shows mcntFPstrMsg, 6 redraws the bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For intI As Integer = 1 To 24
                        With btnF(intI)
                            ' Trim drops the line feed when one or both names are blank, so a
                            ' single name shows on one line.
                            .Text = (mcntFPstrL_NAME(intI) & vbLf & mcntFPstrB_NAME(intI)).Trim
                            ' Color.Empty means "no colour set" and falls back to the system
                            ' colours, so mcntFP_Init restores the plain look.
                            .BackColor = If(mcntFPcolBColor(intI).IsEmpty, SystemColors.Control, mcntFPcolBColor(intI))
                            .ForeColor = If(mcntFPcolFColor(intI).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(intI))
                            .Enabled = mcntFPintF_FUNC(intI)
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    ' Refresh repaints at once, so the message appears even while the caller keeps
                    ' the UI thread busy.
                    lblMsg.Refresh()
                Case 6
                    ' The position is kept within 0 to the maximum.
                    Dim intMax As Integer = Math.Max(0, mcntFPintPbar(0))
                    ' Example: a maximum of 10 and a position of 15 show a full bar at 10; a
                    ' maximum of -3 becomes 0 with position 0.
                    pbarFP.Value = 0
                    pbarFP.Maximum = intMax
                    pbarFP.Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), intMax)
                    pbarFP.Refresh()
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' The header panel: slot 0 the title, 1 the name, 2 the version, 3+4 the store, 5+6 the
    ''' terminal, 7+8 the staff and 11 the printer.
    ''' </summary>
    Public Class mCntHP
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Slots 9 and 10 are cleared but never drawn by mcntHP_Disp.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        ''' <summary>Labels by slot: 0, 1, 2, 3 (shows 3 and 4), 5 (5 and 6), 7 (7 and 8) and 11; the others are Nothing.</summary>
        Public lblHP(11) As Label

        Public Sub New()
            Me.Height = 78
            Me.TabStop = False
            Me.BackColor = Color.Lavender
            lblHP(0) = New Label With {.AutoSize = True, .Location = New Point(12, 8), .Font = New Font(Me.Font.FontFamily, 18, FontStyle.Bold)}
            lblHP(1) = New Label With {.AutoSize = True, .Location = New Point(14, 52)}
            lblHP(2) = New Label With {.AutoSize = True, .Location = New Point(260, 52)}
            For Each intI As Integer In New Integer() {3, 5, 7, 11}
                ' Y is 4 + 18 × row: slot 3 at 4, slot 5 at 22, slot 7 at 40 and slot 11 at 58.
                ' The left here is replaced by OnResize.
                lblHP(intI) = New Label With {.AutoSize = True, .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                                              .Location = New Point(Me.Width - 200, 4 + 18 * If(intI = 11, 3, (intI - 3) \ 2))}
            Next
            For Each lbl As Label In lblHP
                If lbl IsNot Nothing Then Me.Controls.Add(lbl)
            Next
            mcntHP_Init()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ' Height set in New resizes before the labels exist; lblHP(11) is the last one made.
            If lblHP(11) Is Nothing Then Exit Sub
            For Each intI As Integer In New Integer() {3, 5, 7, 11}
                ' Example: width 960 puts the right-hand labels at x 740. Below width 520 they
                ' stay at 300.
                lblHP(intI).Left = Math.Max(300, Me.ClientSize.Width - 220)
            Next
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            lblHP(0).Text = mcntHP_NAME(0)
            lblHP(1).Text = mcntHP_NAME(1)
            lblHP(2).Text = mcntHP_NAME(2)
            ' Each right-hand label joins its two slots with a space.
            lblHP(3).Text = mcntHP_NAME(3) & " " & mcntHP_NAME(4)
            lblHP(5).Text = mcntHP_NAME(5) & " " & mcntHP_NAME(6)
            lblHP(7).Text = mcntHP_NAME(7) & " " & mcntHP_NAME(8)
            lblHP(11).Text = mcntHP_NAME(11)
        End Sub
    End Class

End Namespace
