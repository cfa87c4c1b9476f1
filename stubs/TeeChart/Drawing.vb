' Stand-in for the Steema TeeChart chart control, with only the members this program uses:
' the pen, brush and font settings and the shapes (header, titles, legend, panel) built on them.
Namespace Drawing

    Public Class ChartPen
        Public Property Color As Color = Color.Black
        Public Property Visible As Boolean = True
        Public Property Width As Integer = 1
    End Class

    Public Class ChartBrush
        Public Property Color As Color = Color.White
        Public Property Visible As Boolean = True
    End Class

    Public Class ChartFont
        Public Property Bold As Boolean
        Public Property Name As String = "Arial"
        Public Property SizeFloat As Single = 8
        Public ReadOnly Property Brush As New ChartBrush With {.Color = Color.Black}

        Public Property Size As Integer
            Get
                Return CInt(SizeFloat)
            End Get
            Set(value As Integer)
                SizeFloat = value
            End Set
        End Property

        Friend Function ToFont() As Font
            Return New Font(Name, SizeFloat, If(Bold, FontStyle.Bold, FontStyle.Regular))
        End Function
    End Class

    Public Class Shape
        Public Property Visible As Boolean = True
        Public ReadOnly Property Pen As New ChartPen
        Public ReadOnly Property Brush As New ChartBrush
    End Class

    Public Class TextShape
        Inherits Shape
        Public ReadOnly Property Font As New ChartFont
    End Class

End Namespace

' A text shape with a caption: the chart header, an axis title and the legend title.
Public Class Title
    Inherits Drawing.TextShape
    Public Property Caption As String = ""
    Public Property Lines As String()

    ' Lines when they are given, else Caption.
    Friend ReadOnly Property Text As String
        Get
            If Lines IsNot Nothing AndAlso Lines.Length > 0 Then Return String.Join(vbLf, Lines)
            Return Caption
        End Get
    End Property
End Class

Public Class Legend
    Inherits Drawing.Shape
    Public ReadOnly Property Title As New Title
End Class

Public Class Panel
    Inherits Drawing.Shape
    Public Property MarginBottom As Double
End Class
