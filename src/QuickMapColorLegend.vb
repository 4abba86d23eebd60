''' <summary>
''' A legend form that paints one colour swatch per picture box, so each map category can be shown
''' with its fill and outline. The caller fills the public brush arrays and colour fields before the
''' boxes paint, because the form never creates them. Each Paint handler takes one brush from an
''' array slot, fills an inset rectangle with it, and draws a 2-pixel outline over it in one of the
''' colour fields. The grid handlers read m_Brushes_Grids and the grid colours, and the ALT handlers
''' read m_Brushes_Poly and the poly colours. Pressing Escape closes the form.
''' </summary>
Public Class QuickMapColorLegend
    ''' <summary>
    ''' Declared with upper bound 9, so this has ten slots, 0 to 9. The grid handlers read slots 0
    ''' to 4 with the expired or existing colour, and slots 6 to 9 with the new colour.
    ''' </summary>
    Public m_Brushes_Grids(9) As System.Drawing.Drawing2D.HatchBrush
    ''' <summary>
    ''' Ten slots as well. The ALT handlers read slots 0 to 4 from this array.
    ''' </summary>
    Public m_Brushes_Poly(9) As System.Drawing.Drawing2D.HatchBrush
    ''' <summary>
    ''' Outline colour for the grid swatches: New is used with slots 6 to 9, Existing with slots 1
    ''' to 4, and Expired with slot 0.
    ''' </summary>
    Public m_Color_New_Grid As Color
    Public m_Color_Existing_Grid As Color
    Public m_Color_Expired_Grid As Color
    ''' <summary>
    ''' Outline colours for the poly swatches, read by the ALT handlers.
    ''' </summary>
    Public m_Color_New_Poly As Color
    Public m_Color_Existing_Poly As Color
    Public m_Color_Expired_Poly As Color

    Private Sub QuickMapColorLegend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Character code 27 is Escape, so that key closes the legend and every other key is ignored.
    ''' </summary>
    Private Sub QuickMapColorLegend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(27) Then
            ' Marks the key as consumed before closing, so it is not processed any further.
            e.Handled = True
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Every Paint handler below repeats this pattern with a different slot and colour. For a 40x20
    ''' picture box, the rectangle starts at (4,4) and is 32x12, which leaves a 4-pixel margin on
    ''' each side. The 2-pixel pen is centred on that edge, so the outline reaches 1 pixel into the
    ''' margin.
    ''' </summary>
    Private Sub Picture_Existing_Expired_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Expired.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Expired_Grid, 2)
            ' The brush is borrowed from the shared array and is not disposed here. Disposing it
            ' would break the next repaint of this box, because the slot would then hold a
            ' disposed brush.
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(0)
            ' The fill comes first, so the outline drawn next stays on top of the hatch edge.
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            ' The pen is created on every paint, so it is released here to avoid holding one GDI+
            ' pen per repaint.
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 1 with the existing-grid colour. Slots 1 to 4 all share this outline colour, so any
    ''' difference between those four swatches comes from the brush stored in each slot.
    ''' </summary>
    Private Sub Picture_Existing_Active_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Active.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(1)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 2, with the same outline colour as slots 1, 3 and 4.
    ''' </summary>
    Private Sub Picture_Existing_Active_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Active_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(2)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 3, with the existing-grid outline colour.
    ''' </summary>
    Private Sub Picture_Existing_Future_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Future.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(3)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 4 is the last slot that is outlined in the existing-grid colour.
    ''' </summary>
    Private Sub Picture_Existing_Future_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Existing_Future_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(4)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slots 6 to 9 switch the outline to the new-grid colour. Slot 6 is the first of them.
    ''' </summary>
    Private Sub Picture_New_Active_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Active.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_New_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(6)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 7, with the new-grid outline colour.
    ''' </summary>
    Private Sub Picture_New_Active_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Active_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_New_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(7)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 8, with the new-grid outline colour.
    ''' </summary>
    Private Sub Picture_New_Future_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Future.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_New_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(8)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 9 is the highest index that either array allows.
    ''' </summary>
    Private Sub Picture_New_Future_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_New_Future_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_New_Grid, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Grids(9)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' The ALT handlers use the same slot numbers as the grid handlers for slots 0 to 4, but take
    ''' the brushes from m_Brushes_Poly and the outlines from the poly colours. Slot 0 takes the
    ''' expired-poly colour.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Expired_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Expired.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Expired_Poly, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Poly(0)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Slot 1 of the poly brushes, outlined in the existing-poly colour, as slots 2 to 4 are.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Active_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Active.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Poly, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Poly(1)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Poly slot 2, with the existing-poly outline.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Active_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Active_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Poly, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Poly(2)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Poly slot 3, with the existing-poly outline.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Future_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Future.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Poly, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Poly(3)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Poly slot 4 is the highest poly slot that any handler paints.
    ''' </summary>
    Private Sub Picture_ALT_Existing_Future_Expires_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_ALT_Existing_Future_Expires.Paint
        With CType(sender, PictureBox)
            Dim g_Pen As New System.Drawing.Pen(m_Color_Existing_Poly, 2)
            Dim g_Brush As Drawing2D.HatchBrush = m_Brushes_Poly(4)
            e.Graphics.FillRectangle(g_Brush, 4, 4, .Width - 8, .Height - 8)
            e.Graphics.DrawRectangle(g_Pen, 4, 4, .Width - 8, .Height - 8)
            g_Pen.Dispose()
        End With
    End Sub
End Class
