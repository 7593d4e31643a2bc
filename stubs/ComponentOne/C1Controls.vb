' Stand-in for the ComponentOne WinForms controls (button, docking tab, sizer, Excel book) over
' plain WinForms controls.
Namespace C1.Win.C1Input
    Public Enum VisualStyle
        Office2007Silver
    End Enum

    Public Class C1Button
        Inherits Button
        ''' <summary>
        ''' Both style properties are only stored and change nothing that is drawn, whereas
        ''' ComponentOne's button paints itself in the chosen style.
        ''' </summary>
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle
    End Class
End Namespace

Namespace C1.Win.C1Command
    ' Pages fill the area under a tab strip and all stay Visible, so the buttons on them can be
    ' clicked from code; the selected page is brought to the front. TabVisible = False drops a tab.
    Public Class C1DockingTab
        Inherits Control
        Private mPages As New C1DockingTabPages, mSel As Integer = -1

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
        Public ReadOnly Property TabPages As C1DockingTabPages
            Get
                Return mPages
            End Get
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return mSel
            End Get
            Set(value As Integer)
                mSel = value
                mPages(value).BringToFront()
                Invalidate()
            End Set
        End Property
        Private ReadOnly Property StripHeight As Integer
            Get
                Return Font.Height + 10
            End Get
        End Property
        ' Tab rectangles of the pages whose tab is shown, by page index.
        Private Function Tabs() As Dictionary(Of Integer, Rectangle)
            Dim d As New Dictionary(Of Integer, Rectangle), x As Integer = 2
            For i As Integer = 0 To mPages.Count - 1
                If mPages(i).TabVisible Then
                    Dim w As Integer = TextRenderer.MeasureText(mPages(i).Text, Font).Width + 16
                    d(i) = New Rectangle(x, 2, w, StripHeight - 2) : x += w + 2
                End If
            Next
            Return d
        End Function

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim p As C1DockingTabPage = TryCast(e.Control, C1DockingTabPage)
            If p Is Nothing Then Exit Sub
            mPages.Add(p)
            If mSel < 0 Then SelectedIndex = 0 Else mPages(mSel).BringToFront()
            PerformLayout()
        End Sub
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            For Each p As C1DockingTabPage In mPages
                p.SetBounds(0, StripHeight, Width, Math.Max(0, Height - StripHeight))
            Next
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            For Each kv As KeyValuePair(Of Integer, Rectangle) In Tabs()
                e.Graphics.FillRectangle(If(kv.Key = mSel, SystemBrushes.Window, SystemBrushes.ControlLight), kv.Value)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, kv.Value)
                TextRenderer.DrawText(e.Graphics, mPages(kv.Key).Text, Font, kv.Value, ForeColor)
            Next
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            For Each kv As KeyValuePair(Of Integer, Rectangle) In Tabs()
                If kv.Value.Contains(e.Location) Then SelectedIndex = kv.Key
            Next
        End Sub
    End Class

    Public Class C1DockingTabPages
        Inherits List(Of C1DockingTabPage)
    End Class

    Public Class C1DockingTabPage
        Inherits Panel
        Private mVisible As Boolean = True

        Public Property TabVisible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Parent?.Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Parent?.Invalidate()
        End Sub
    End Class
End Namespace

Namespace C1.Win.C1Sizer
    ' Keeps the form's controls in proportion when the form is resized.
    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize
        Private mForm As Form, mSize As Size
        Private mBounds As New Dictionary(Of Control, Rectangle)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        ''' <summary>
        ''' A False value is ignored here, so resizing that was already set up keeps running.
        ''' </summary>
        Public Sub SetAutoResize(form As Form, value As Boolean)
            If value Then
                mForm = form
                AddHandler form.Load, AddressOf FormLoad
                AddHandler form.Resize, AddressOf FormResize
            End If
        End Sub
        ' Sizes at first show are the base; docked controls follow their dock instead.
        Private Sub FormLoad(sender As Object, e As EventArgs)
            mSize = mForm.ClientSize
            ' Only the form's direct children are scaled, and fonts keep their size, whereas the
            ' real sizer also reaches controls inside containers.
            For Each c As Control In mForm.Controls
                If c.Dock = DockStyle.None Then mBounds(c) = c.Bounds
            Next
        End Sub
        Private Sub FormResize(sender As Object, e As EventArgs)
            If mSize.Width = 0 OrElse mSize.Height = 0 Then Exit Sub
            Dim fx As Double = mForm.ClientSize.Width / mSize.Width, fy As Double = mForm.ClientSize.Height / mSize.Height
            For Each kv As KeyValuePair(Of Control, Rectangle) In mBounds
                Dim r As Rectangle = kv.Value
                kv.Key.Bounds = New Rectangle(CInt(r.X * fx), CInt(r.Y * fy), CInt(r.Width * fx), CInt(r.Height * fy))
            Next
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace C1.C1Excel
    ''' <summary>
    ''' The book has no members here, unlike ComponentOne's, which holds sheets and loads and saves
    ''' Excel files.
    ''' </summary>
    Public Class C1XLBook
        Inherits Component
    End Class
End Namespace
