Namespace cntHaedPanel

    ''' <summary>
    ''' Screen header. mcntHP_NAME: 0 title, 1 company, 2 version, 3/4 store label/value,
    ''' 5/6 terminal label/value, 7 staff label, 8 staff code, 9 staff name. mcntHP_Disp shows them:
    ''' the title large on the left with company and version below, the three pairs on the right.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' These texts show only after mcntHP_Disp is called. A Nothing entry is shown as empty.
        ''' </summary>
        Public mcntHP_NAME(9) As String
        Private mlblName(9) As Label

        Public Sub New()
            Dim i As Integer
            ' All labels share this one font except the title, which gets its own larger font
            ' below.
            Dim fntNormal As New Font("ＭＳ ゴシック", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

            Me.SuspendLayout()
            Me.SetStyle(ControlStyles.Selectable, False)    'クリックでフォーカスを取らない
            For i = 0 To 9
                mlblName(i) = New Label
                With mlblName(i)
                    .AutoSize = False
                    .Font = fntNormal
                    .TextAlign = ContentAlignment.MiddleLeft
                    ' With UseMnemonic off, an & in a name or title is shown as typed instead of
                    ' being taken as an access-key marker.
                    .UseMnemonic = False
                End With
                ' Slot 0 is the title. Labels 3, 5 and 7 and the version in slot 2 are
                ' right-aligned. The code values in 4, 6 and 8 are framed white boxes aligned
                ' right, and the staff name in 9 is a framed box aligned left.
                Select Case i
                    Case 0
                        mlblName(i).Font = New Font("ＭＳ ゴシック", 20.25!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
                        mlblName(i).ForeColor = Color.Navy
                    Case 2, 3, 5, 7
                        mlblName(i).TextAlign = ContentAlignment.MiddleRight
                    Case 4, 6, 8
                        mlblName(i).BorderStyle = BorderStyle.Fixed3D
                        mlblName(i).BackColor = Color.White
                        mlblName(i).TextAlign = ContentAlignment.MiddleRight
                    Case 9
                        mlblName(i).BorderStyle = BorderStyle.Fixed3D
                        mlblName(i).BackColor = Color.White
                End Select
                Me.Controls.Add(mlblName(i))
            Next
            Me.ResumeLayout(False)
            mcntHP_Init()
        End Sub

        '----------------------------
        '   初期化・表示
        '----------------------------
        Public Sub mcntHP_Init()
            Dim i As Integer
            For i = 0 To 9
                mcntHP_NAME(i) = ""
                mlblName(i).Text = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            Dim i As Integer
            For i = 0 To 9
                ' If replaces Nothing with an empty string, so unset slots show blank.
                mlblName(i).Text = If(mcntHP_NAME(i), "")
            Next
            ' Refresh repaints at once instead of waiting for the message loop.
            Me.Refresh()
        End Sub

        '----------------------------
        '   レイアウト（自身の大きさから）
        '----------------------------
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            ' Layout is skipped until the last label exists.
            If mlblName(9) Is Nothing Then Exit Sub
            Const C_MARGIN As Integer = 4
            Dim intW As Integer = Me.ClientSize.Width
            Dim intH As Integer = Me.ClientSize.Height
            ' Three equal rows share the height left after four margins. For example, a height of
            ' 100 gives rows (100-16)\3 = 28 high.
            Dim intRowH As Integer = Math.Max(16, (intH - C_MARGIN * 4) \ 3)
            Dim intMidX As Integer = intW * 26 \ 100            '左下は画面側のラベル（プリンター、処理区分）
            ' The right-hand column of pairs starts at 52% of the width, and the title's width
            ' stops a margin before it.
            Dim intX As Integer = intW * 52 \ 100
            Dim intLblW As Integer = intW * 11 \ 100
            Dim intValW As Integer = intW * 8 \ 100
            Dim intVerW As Integer = intW * 9 \ 100
            ' The staff name takes whatever remains up to the right edge, with a minimum of 10.
            ' For example, a width of 1000 gives 1000-4-(520+110+80+8) = 278.
            Dim intNameW As Integer = Math.Max(10, intW - C_MARGIN - (intX + intLblW + intValW + C_MARGIN * 2))
            ' This is the Y of the third row, where the company name and the version sit.
            Dim intY As Integer = C_MARGIN + 2 * (intRowH + C_MARGIN)
            Dim i As Integer

            '---- 左上：タイトル（2 行分）、中下：会社名、バージョン
            mlblName(0).SetBounds(C_MARGIN, C_MARGIN, intX - C_MARGIN * 2, intRowH * 2 + C_MARGIN)
            mlblName(1).SetBounds(intMidX, intY, intX - intMidX - intVerW - C_MARGIN, intRowH)
            mlblName(2).SetBounds(intX - intVerW - C_MARGIN, intY, intVerW, intRowH)
            '---- 右：店舗、端末、担当者
            For i = 0 To 2
                ' Rows 0, 1 and 2 hold store, terminal and staff. After the loop, intY is left at
                ' the third row, and the staff name below relies on that.
                intY = C_MARGIN + i * (intRowH + C_MARGIN)
                mlblName(3 + i * 2).SetBounds(intX, intY, intLblW, intRowH)
                mlblName(4 + i * 2).SetBounds(intX + intLblW + C_MARGIN, intY, intValW, intRowH)
            Next
            ' The staff name sits to the right of the staff code on the row the loop ended on.
            mlblName(9).SetBounds(intX + intLblW + intValW + C_MARGIN * 2, intY, intNameW, intRowH)
        End Sub

    End Class

End Namespace
