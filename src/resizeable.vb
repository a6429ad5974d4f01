Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class resizeable
    Inherits Control

#Region "Declarations"

    Public WithEvents obj As Control

    ''' <summary>
    ''' Bit flags: each corner is the OR of its two sides, for example topLeft = left | top = 3, so
    ''' pointToRegion results match these cases directly.
    ''' </summary>
    Private Enum edges
        none = &H0
        left = &H1
        top = &H2
        right = &H4
        bottom = &H8

        topLeft = &H3
        topRight = &H6

        bottomLeft = &H9
        bottomRight = &HC
    End Enum

    Private Enum locks
        none = &H0
        resize = &H1
        move = &H2
    End Enum

    Public Const borderSize As Integer = 7

    Public WithEvents panelBorder As New Panel : Private isMouseDown As Boolean = False
    Private currEdge As edges = edges.none, lockResizeMove As locks = locks.none
    Private moveOffsetPt As Point

    Private Function pointToRegion(ByVal p As Point) As edges

        Dim r As edges = edges.none

        If p.X < borderSize Then r = r Or edges.left
        ' The panel is docked to fill, so its size equals this control's size.
        If p.X > (panelBorder.Width - 1 - borderSize) Then r = r Or edges.right
        If p.Y < borderSize Then r = r Or edges.top
        If p.Y > (panelBorder.Height - 1 - borderSize) Then r = r Or edges.bottom

        Return r

    End Function

    Private Function isPointHandle(ByVal p As Point) As Boolean
        Dim xHandle As Boolean = False, yHandle As Boolean = False
        Dim diam As Integer = 6
        ' These must match the handle positions drawn in paintBorder. With Width 150, w is 142,
        ' and the middle handle band is X 72 to 76.
        Dim w As Integer = Me.Width - 2 - diam, h As Integer = Me.Height - 2 - diam
        If p.X < borderSize OrElse (p.X > w \ 2 AndAlso p.X < w \ 2 + diam) OrElse _
            p.X > w Then xHandle = True
        If p.Y < borderSize OrElse (p.Y > h \ 2 AndAlso p.Y < h \ 2 + diam) OrElse _
            p.Y > h Then yHandle = True
        ' This is true only where a horizontal band and a vertical band cross, which is at the
        ' corners and the edge midpoints.
        Return xHandle And yHandle
    End Function

#End Region

#Region "Properties"
#End Region

    Public Shadows Function Focus() As Boolean
        ' Focus is passed to the wrapped control.
        Return obj.Focus
    End Function

#Region "Custom Functions"

#End Region

#Region "Event Handlers"

    Private Sub panelBorder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelBorder.MouseDown
        isMouseDown = True
        moveOffsetPt = e.Location
        ' Resize or move is decided once, at the press, so passing over a handle mid-drag does not
        ' switch modes.
        lockResizeMove = If(isPointHandle(e.Location), locks.resize, locks.move)
    End Sub

    Private Sub panelBorder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelBorder.MouseMove
        ' The cursor shape is updated only while no drag is in progress.
        If lockResizeMove = locks.none Then
            If isPointHandle(e.Location) Then
                Select Case pointToRegion(e.Location)
                    Case edges.left, edges.right : panelBorder.Cursor = Cursors.SizeWE
                    Case edges.bottom, edges.top : panelBorder.Cursor = Cursors.SizeNS
                    Case edges.topLeft, edges.bottomRight : panelBorder.Cursor = Cursors.SizeNWSE
                    Case edges.topRight, edges.bottomLeft : panelBorder.Cursor = Cursors.SizeNESW
                End Select
            Else
                panelBorder.Cursor = Cursors.SizeAll
            End If
        End If

        If isMouseDown Then
            If lockResizeMove = locks.resize Then
                Select Case currEdge

                    ' The panel fills this control from 0,0, so e.X is the distance from the
                    ' frame's left edge. Moving X by e.X and shrinking Width by the same amount
                    ' keeps Right fixed. With Left 100, Right 250 and e.X 10: X becomes 109, Width
                    ' 141, and Right stays 250.
                    Case edges.left : SetBounds(e.Location.X + Left - 1, 0, Right - Left + 1 - e.Location.X, 0, BoundsSpecified.X Or BoundsSpecified.Width)
                    Case edges.right : SetBounds(0, 0, e.Location.X + 1, 0, BoundsSpecified.Width)
                    Case edges.top : SetBounds(0, e.Location.Y + Top - 1, 0, Bottom - Top + 1 - e.Location.Y, BoundsSpecified.Y Or BoundsSpecified.Height)
                    Case edges.bottom : SetBounds(0, 0, 0, e.Location.Y + 1, BoundsSpecified.Height)

                    Case edges.topLeft : SetBounds(e.Location.X + Left - 1, e.Location.Y + Top - 1, Right - Left + 1 - e.Location.X, Bottom - Top + 1 - e.Location.Y, BoundsSpecified.All)
                    Case edges.topRight : SetBounds(0, e.Location.Y + Top - 1, e.Location.X + 1, Bottom - Top + 1 - e.Location.Y, BoundsSpecified.Y Or BoundsSpecified.Width Or BoundsSpecified.Height)
                    Case edges.bottomLeft : SetBounds(e.Location.X + Left - 1, 0, Right - Left + 1 - e.Location.X, e.Location.Y + 1, BoundsSpecified.X Or BoundsSpecified.Width Or BoundsSpecified.Height)
                    Case edges.bottomRight : SetBounds(0, 0, e.Location.X + 1, e.Location.Y + 1, BoundsSpecified.Size)

                    ' The edge is chosen on the first move after the press and held until release,
                    ' so the drag keeps resizing the same side even when the cursor leaves the
                    ' border.
                    Case edges.none : currEdge = pointToRegion(e.Location)
                End Select
            Else
                ' e is relative to the panel, which moves with the frame, so this shift keeps the
                ' pressed point under the cursor.
                Location += New Size(e.X - moveOffsetPt.X, e.Y - moveOffsetPt.Y)
            End If
            Refresh()
        End If

    End Sub

    Private Sub panelBorder_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panelBorder.MouseUp
        ' All three are reset so the next hover shows resize cursors again.
        isMouseDown = False : currEdge = edges.none : lockResizeMove = locks.none
    End Sub

    Public Sub paintBorder(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelBorder.Paint

        MyBase.OnPaint(e)

        ' The paint event owns e.Graphics; only the brush made here is disposed.
        Using hatch As New HatchBrush(HatchStyle.LightDownwardDiagonal, Color.Gray, Color.White)
            Dim g As Graphics = e.Graphics
            g.Clear(Color.White)
            g.FillRectangle(hatch, 0, 0, Width - 1, Height - 1)

            Dim diam As Integer = 6
            ' The right and bottom handles end at Width - 2 and Height - 2, so they stay inside
            ' the painted area.
            Dim w As Integer = Me.Width - 2 - diam, h As Integer = Me.Height - 2 - diam
            g.FillEllipse(Brushes.White, 0, 0, diam, diam)
            g.DrawEllipse(Pens.Gray, 0, 0, diam, diam)
            g.FillEllipse(Brushes.White, w \ 2, 0, diam, diam)
            g.DrawEllipse(Pens.Gray, w \ 2, 0, diam, diam)
            g.FillEllipse(Brushes.White, w, 0, diam, diam)
            g.DrawEllipse(Pens.Gray, w, 0, diam, diam)

            g.FillEllipse(Brushes.White, 0, h, diam, diam)
            g.DrawEllipse(Pens.Gray, 0, h, diam, diam)
            g.FillEllipse(Brushes.White, w \ 2, h, diam, diam)
            g.DrawEllipse(Pens.Gray, w \ 2, h, diam, diam)
            g.FillEllipse(Brushes.White, w, h, diam, diam)
            g.DrawEllipse(Pens.Gray, w, h, diam, diam)

            g.FillEllipse(Brushes.White, 0, h \ 2, diam, diam)
            g.DrawEllipse(Pens.Gray, 0, h \ 2, diam, diam)
            g.FillEllipse(Brushes.White, w, h \ 2, diam, diam)
            g.DrawEllipse(Pens.Gray, w, h \ 2, diam, diam)


        End Using

    End Sub

    Public Sub objLayout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles obj.Layout
        obj.SuspendLayout()
        obj.Location = New Point(borderSize, borderSize)
        ' With a 150 × 150 panel, the inner control is placed at 7,7 and sized 135 × 135.
        obj.Size = New Size(panelBorder.Size.Width - (2 * borderSize) - 1, panelBorder.Size.Height - (2 * borderSize) - 1)
        obj.ResumeLayout()
    End Sub

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal innerObj As Control)
        MyBase.New()

        Me.SuspendLayout()
        panelBorder.SuspendLayout()

        'panelBorder
        panelBorder.Dock = DockStyle.Fill
        panelBorder.Location = New System.Drawing.Point(0, 0)
        panelBorder.Name = "panelBorder"
        panelBorder.Size = New System.Drawing.Size(150, 150)
        panelBorder.TabIndex = 0

        obj = innerObj
        obj.SuspendLayout()
        ' Anchoring all four sides stretches the inner control as the frame resizes.
        obj.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        obj.Location = New Point(borderSize, borderSize)
        obj.Size = New Size(panelBorder.Size.Width - (2 * borderSize), panelBorder.Size.Height - (2 * borderSize))

        panelBorder.Controls.Add(obj)
        Me.Controls.Add(panelBorder)
        obj.ResumeLayout()
        panelBorder.ResumeLayout()
        Me.ResumeLayout()
    End Sub

End Class
