Partial Public Class CustomListView
    Inherits ListView

    ' Funciones: Constructor de clase
    Public Sub New()
        ' Esta llamada es exigida por el Diseñador de Windows Forms.
        InitializeComponent()

        ' Skipping the separate background erase, together with double buffering, avoids flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        ' Base paints first, so the square lands on top of the list content.
        MyBase.OnPaint(pe)

        Dim g As Graphics = pe.Graphics

        Dim br As New SolidBrush(Color.Blue)
        Dim r As New RectangleF(0.0F, 0.0F, 50.0F, 50.0F)

        g.FillRectangle(br, r)
        br.Dispose()

    End Sub 'OnPaint
End Class
