' Stand-in for DevExpress WinForms controls, written for this project from its callers (not the
' vendor's code): DevExpress.XtraCharts — a chart control whose XY diagram's axes keep a visual
' range. It draws its name and the two ranges; there is no chart renderer here.

Namespace DevExpress.XtraCharts

    Public Class Range
        Public Property MinValue As Object
        Public Property MaxValue As Object
    End Class

    Public Class Axis
        Public ReadOnly Property VisualRange As New Range
    End Class

    Public Class Diagram
    End Class

    Public Class XYDiagram
        Inherits Diagram

        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class ChartControl
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Diagram As Diagram = New XYDiagram

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim xy = TryCast(Diagram, XYDiagram)
            If xy Is Nothing Then Return
            Dim text = String.Format("{0}{1}X: {2} .. {3}{1}Y: {4} .. {5}", Name, Environment.NewLine,
                                     xy.AxisX.VisualRange.MinValue, xy.AxisX.VisualRange.MaxValue,
                                     xy.AxisY.VisualRange.MinValue, xy.AxisY.VisualRange.MaxValue)
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak)
        End Sub
    End Class

End Namespace
