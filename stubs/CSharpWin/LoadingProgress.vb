' Stand-in for the LoadingProgress control of the third-party CSharpWin library, which no
' registry serves: a wheel of spokes that turns while started. Only the members ZENVITO uses.

Public Enum LoadingProgressStyle
    Performance = 0
    Wheel = 1
End Enum

Public Class LoadingProgress
    Inherits Control

    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private _step As Integer

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint, True)
        BackColor = Color.Transparent
    End Sub

    Public Property Style As LoadingProgressStyle

    Public Sub Start()
        _timer.Start()
    End Sub

    Public Sub [Stop]()
        _timer.Stop()
        Invalidate()
    End Sub

    Private Sub Turn(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        _step = (_step + 1) Mod 12
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Performance draws twelve thin spokes, Wheel eight thick ones; the spoke at the turning
        ' position is the brightest while the control runs.
        Dim spokes As Integer = If(Style = LoadingProgressStyle.Performance, 12, 8)
        Dim size As Single = Math.Min(Width, Height) / 2.0F - 2
        If size <= 0 Then Return
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TranslateTransform(Width / 2.0F, Height / 2.0F)
        For i As Integer = 0 To spokes - 1
            Dim age As Integer = (i - _step * spokes \ 12 + spokes) Mod spokes
            Dim alpha As Integer = If(_timer.Enabled, 255 - age * 200 \ spokes, 90)
            Using pen As New Pen(Color.FromArgb(alpha, Color.White), If(spokes = 12, 2.0F, 3.0F))
                e.Graphics.DrawLine(pen, 0, size / 2, 0, size)
            End Using
            e.Graphics.RotateTransform(360.0F / spokes)
        Next
    End Sub
End Class
