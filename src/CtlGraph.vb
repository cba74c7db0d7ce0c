' Draws a scrolling line chart. On each timer tick it raises RefreshGraphic so the host can append
' points, shifts the vertical grid lines left by Step pixels, and repaints. Series implement
' IGrpSerie: ClsSerie holds a bounded list of integer points with running min, max and average,
' and ClsGroupe bundles series drawn against one shared vertical scale. Each series' point
' capacity comes from the control width divided by Step, set on add and on resize, so the newest
' point sits at the right edge and old ones drop off the left. Painting fills the background, then
' draws the grid, each series and finally a sunken border.
Imports System.Drawing.Drawing2D
Partial Friend Class CtlGraph
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Pixel offset subtracted from the x of each vertical grid line; it is advanced and wrapped in
    ''' TRefresh_Tick.
    ''' </summary>
    Private mXMove As Integer = 0
    Private mGridSize As Integer = 12
    Private mValues As List(Of IGrpSerie)
    Private mChanged As Boolean = True
    ''' <summary>
    ''' Horizontal pixels between consecutive points; it also divides the width to size each series'
    ''' point capacity.
    ''' </summary>
    Private mStep As Integer = 2
    ''' <summary>
    ''' Raised at the start of each timer tick, before the grid shifts and the control is
    ''' invalidated, so points added by handlers appear in the following repaint.
    ''' </summary>
    Public Event RefreshGraphic(ByVal pSender As CtlGraph)

    Public Sub AddSerie(ByVal pSerie As IGrpSerie)
        mValues.Add(pSerie)
        ' Capacity is width divided by step; a series ignores values under 20 and keeps its
        ' previous capacity.
        pSerie.MaxNbPoints = (Me.Width \ mStep)
    End Sub
    Public Sub New()
        Ini()
    End Sub

    Private Sub Ini()
        ' Double buffering, user painting and painting only in WM_PAINT keep the per-tick repaint
        ' from flickering; ResizeRedraw repaints the whole control on each size change.
        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or _
                     System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.DoubleBuffer, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, True)
        InitializeComponent()
        ' Created after InitializeComponent, so a resize raised while that runs finds mValues
        ' still Nothing, which RefreshScreenSize checks for.
        mValues = New List(Of IGrpSerie)
    End Sub

    <System.ComponentModel.DefaultValue(1000), System.ComponentModel.Category("Paramètres"), System.ComponentModel.Description("Vitesse de rafraichissement")> _
    Public Property Interval() As Integer
        Get
            Return TRefresh.Interval
        End Get
        Set(ByVal value As Integer)
            Me.TRefresh.Interval = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(12), System.ComponentModel.Category("Paramètres"), System.ComponentModel.Description("Taille de la grille")> _
    Public Property GridSize() As Integer
        Get
            Return mGridSize
        End Get
        Set(ByVal Value As Integer)
            ' Zero or negative sizes are ignored, which keeps the divisions in OnPaint and the Mod
            ' in TRefresh_Tick away from zero.
            If Value > 0 Then
                mGridSize = Value
                Invalidate()
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property Activate() As Boolean
        Get
            Return TRefresh.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' While the timer is stopped, RefreshGraphic is not raised and the grid stops
            ' scrolling.
            TRefresh.Enabled = value
        End Set
    End Property


    <System.ComponentModel.Category("Paramètres"), System.ComponentModel.Description("Pas de progression en pixel"), System.ComponentModel.DefaultValue(2)> _
    Public Property [Step]() As Integer
        Get
            Return mStep
        End Get
        Set(ByVal value As Integer)
            ' Values below 1 are dropped, but capacities are recomputed either way.
            If value >= 1 Then mStep = value
            Me.RefreshScreenSize()
        End Set
    End Property

    <System.ComponentModel.Category("Paramètres"), System.ComponentModel.Description("Couleur de fond")> _
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Paramètres"), System.ComponentModel.Description("Couleur de la grille"), System.ComponentModel.DefaultValue(100)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Used as the grid pen colour in OnPaint.
            MyBase.ForeColor = value
        End Set
    End Property


    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        RefreshScreenSize()
    End Sub

    Private Sub RefreshScreenSize()
        ' Narrow controls, under 40 points across, keep their capacities. With width 300 and step
        ' 2 each series gets 151 points, so DrawSerie starts at 300 - 151 * 2 = -2 and the oldest
        ' point sits just past the left edge.
        If Me.Width \ mStep < 40 Then Return
        If mValues Is Nothing Then Return
        For Each lSerie As IGrpSerie In mValues
            lSerie.MaxNbPoints = (Me.Width \ mStep) + 1
        Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim l As Integer
        Dim lPen As Pen
        lPen = New Pen(ForeColor)
        ' The loop variable is also incremented in the body, so horizontal lines fall every 2 *
        ' mGridSize pixels from the bottom up.
        For l = 0 To (Me.Height / mGridSize) + 1
            e.Graphics.DrawLine(lPen, 0, Height - l * mGridSize, Width, Height - l * mGridSize)
            l += 1
        Next
        ' Vertical lines likewise fall every 2 * mGridSize, shifted left by mXMove; the extra
        ' iterations keep lines past the right edge so the shift opens no gap.
        For l = 0 To (Width / mGridSize) + 2
            e.Graphics.DrawLine(lPen, (l * mGridSize) - mXMove, 0, l * mGridSize - mXMove, Height)
            l += 1
        Next
        lPen.Dispose()
        Dim lSerie As IGrpSerie
        ' Locks the series list while enumerating it, against other code that locks on the same
        ' list.
        SyncLock mValues
            For Each lSerie In mValues
                ' Each top-level entry is scaled by its own min and max.
                Me.DrawGroupe(e.Graphics, lSerie, lSerie.MinValue, lSerie.MaxValue)
            Next
        End SyncLock
        ' Drawn last so the border overlays the grid and the lines.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, Me.Width, Me.Height, Border3DStyle.Sunken)
    End Sub

    Private Sub DrawGroupe(ByVal pGraphic As System.Drawing.Graphics, ByVal pSerie As IGrpSerie, ByVal pMin As Integer, ByVal pMax As Integer)
        ' A group passes its overall min and max down to each member, so all its lines share one
        ' vertical scale; nested groups keep the outermost group's range.
        If TypeOf pSerie Is ClsSerie Then
            Me.DrawSerie(pGraphic, DirectCast(pSerie, ClsSerie), pMin, pMax)
        ElseIf TypeOf pSerie Is ClsGroupe Then
            Dim lSerie As IGrpSerie
            For Each lSerie In DirectCast(pSerie, ClsGroupe).Series
                DrawGroupe(pGraphic, lSerie, pMin, pMax)
            Next
        End If
    End Sub

    Private Sub DrawSerie(ByVal pGraphic As System.Drawing.Graphics, ByVal pSerie As ClsSerie, ByVal pMin As Integer, ByVal pMax As Integer)
        Dim lStart As Integer
        Dim lRef As Double
        Dim lyRef As Double
        Dim lPN As PointF
        Dim lP As PointF
        Dim lPen As Pen
        Dim values As List(Of Integer)
        lPen = New Pen(pSerie.ForeColor, 1)
        values = New List(Of Integer)
        ' Copies the points once so the loop works on a fixed snapshot even if AddPoint runs
        ' meanwhile.
        values.AddRange(pSerie.Values)
        lPen.DashStyle = DashStyle.Solid
        ' An equal min and max would divide by zero in the scale below, so nothing is drawn; an
        ' empty series has nothing to draw.
        If pMin = pMax Or values.Count = 0 Then
            lPen.Dispose()
            Return
        End If
        ' Right-aligns the line: with width 200, step 2 and 50 points it starts at x = 100 and the
        ' last point lands at x = 198.
        lStart = Me.Width - values.Count * mStep
        lyRef = Me.Height
        ' Pixels per value unit: with height 100, min 0 and max 50 it is 2, so a value of 25 is
        ' drawn at y = 100 - 50 = 50; min maps to the bottom edge and max to the top.
        lRef = (Me.Height) / (pMax - pMin)
        For l As Integer = 0 To values.Count - 1
            ' Keeps the previous point so each segment joins it to the current one; the first
            ' iteration only seeds it.
            lPN = lP
            lP = New PointF(lStart + (l * mStep), lyRef - ((values(l) - pMin) * lRef))
            If l > 0 Then pGraphic.DrawLine(lPen, lPN, lP)

        Next
        lPen.Dispose()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        Using lBrush As New SolidBrush(BackColor)
            ' Fills the whole client area with BackColor before OnPaint draws over it.
            pevent.Graphics.FillRectangle(lBrush, New Rectangle(0, 0, Width, Height))
        End Using
    End Sub

    Public Interface IGrpSerie
        ReadOnly Property Name() As String
        ReadOnly Property MaxValue() As Integer
        ReadOnly Property MinValue() As Integer
        ''' <summary>
        ''' Upper bound on the points a series keeps; the control writes it from its width.
        ''' </summary>
        Property MaxNbPoints() As Integer
    End Interface

    Public Class ClsSerie
        Implements IGrpSerie
        Private mListPoints As List(Of Integer) = New List(Of Integer)
        Private mMax As Integer
        Private mMin As Integer
        Private mAve As Double
        ''' <summary>
        ''' Running sum of the kept points, held as a Long, from which the average is taken.
        ''' </summary>
        Private mTotalPoints As Long
        Private mMaxNbPoints As Integer = 100
        Private mForeColor As Color = Color.Blue

        Public Delegate Sub EvtChange(ByVal pSerie As ClsSerie)
        Public Event Change As EvtChange
        Private mName As String = ""

        Public Sub New()
            mListPoints.Clear()
            ' Each series starts with one point of 0, so min and max start at 0 and the list is
            ' not empty.
            AddPoint(0)
        End Sub

        Public Sub New(ByVal pName As String)
            Me.New()
            mName = pName
        End Sub

        Public Sub New(ByVal pForeColor As Color)
            Me.New()
            mForeColor = pForeColor
        End Sub

        Public Sub New(ByVal pName As String, ByVal pForeColor As Color)
            Me.New()
            mForeColor = pForeColor
            mName = pName
        End Sub

        Public Property ForeColor() As Color
            Get
                Return mForeColor
            End Get
            Set(ByVal value As Color)
                mForeColor = value
            End Set
        End Property

        Public Property MaxNbPoints() As Integer Implements IGrpSerie.MaxNbPoints
            Get
                Return mMaxNbPoints
            End Get
            Set(ByVal value As Integer)
                ' Values under 20 are ignored, so a series keeps at least 20 points of history.
                If value >= 20 Then mMaxNbPoints = value
            End Set
        End Property

        Public ReadOnly Property Name() As String Implements IGrpSerie.Name
            Get
                Return mName
            End Get
        End Property

        Public Sub AddPoint(ByVal pValue As Integer)
            SyncLock mListPoints
                mListPoints.Add(pValue)
                mTotalPoints += pValue
                ' Min and max only widen here; they narrow only when CtrlNbPoints drops the value
                ' that held them.
                If mMax < pValue Then mMax = pValue
                If mMin > pValue Then mMin = pValue
                CalcMoyenne()
            End SyncLock
            ' Trimming runs after the new point is stored; Change then tells listeners the series
            ' moved.
            CtrlNbPoints()
            RaiseEvent Change(Me)
        End Sub

        Private Sub CtrlNbPoints()
            Dim lVal As Integer
            Dim lTri As List(Of Integer)
            ' Drops the oldest points until the count is back at capacity; with capacity 20 and 21
            ' points one pass removes the first.
            While mListPoints.Count > mMaxNbPoints
                SyncLock mListPoints
                    lVal = mListPoints(0)
                    mListPoints.RemoveAt(0)
                    mTotalPoints -= lVal
                End SyncLock
                ' Only when the dropped value was the min or max does it rescan, sorting a copy
                ' and reading the new extremes from both ends.
                If mMax = lVal Or mMin = lVal Then
                    lTri = New List(Of Integer)
                    lTri.AddRange(mListPoints)
                    lTri.Sort()
                    mMax = lTri(lTri.Count - 1)
                    mMin = lTri(0)
                End If
                CalcMoyenne()
            End While
        End Sub

        Private Sub CalcMoyenne()
            ' Total over count, e.g. 30 over 3 points gives 10; it runs only after a point is
            ' stored or while more points than the capacity remain, so the count is not zero.
            mAve = mTotalPoints / mListPoints.Count
        End Sub

        Public ReadOnly Property MaxValue() As Integer Implements IGrpSerie.MaxValue
            Get
                Return mMax
            End Get
        End Property

        Public ReadOnly Property MinValue() As Integer Implements IGrpSerie.MinValue
            Get
                Return mMin
            End Get
        End Property

        Public ReadOnly Property MoyValue() As Double
            Get
                Return mAve
            End Get
        End Property

        Public ReadOnly Property Values() As ObjectModel.ReadOnlyCollection(Of Integer)
            Get
                ' A read-only wrapper over the live list, not a copy; readers that need a stable
                ' set copy it, as DrawSerie does.
                Return New ObjectModel.ReadOnlyCollection(Of Integer)(mListPoints)
            End Get
        End Property

    End Class

    Public Class ClsGroupe
        Implements IGrpSerie
        Private mSeries As New List(Of IGrpSerie)
        Private mName As String
        Public Sub New()
            mSeries.Clear()
        End Sub

        Public Sub New(ByVal pName As String)
            Me.New()
            mName = pName
        End Sub

        Public Sub New(ByVal pSeries As ClsSerie())
            Me.New()
            mSeries.AddRange(pSeries)
        End Sub

        Public Sub New(ByVal pName As String, ByVal pSeries As ClsSerie())
            Me.New()
            mSeries.AddRange(pSeries)
            mName = pName
        End Sub

        Public ReadOnly Property Series() As List(Of IGrpSerie)
            Get
                Return mSeries
            End Get
        End Property

        Public Property MaxNbPoints() As Integer Implements IGrpSerie.MaxNbPoints
            Get
                ' Reports the first member's capacity, or 0 for an empty group.
                If mSeries.Count > 0 Then Return mSeries(0).MaxNbPoints
                Return 0
            End Get
            Set(ByVal value As Integer)
                Dim lSerie As ClsSerie
                ' Pushes the capacity to each member only when it is at least 20, matching
                ' ClsSerie's own lower bound.
                If value >= 20 Then
                    For Each lSerie In mSeries
                        lSerie.MaxNbPoints = value
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property Name() As String Implements IGrpSerie.Name
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property MaxValue() As Integer Implements IGrpSerie.MaxValue
            Get
                Dim lVal As Integer
                Dim lSerie As ClsSerie
                ' Largest MaxValue across members, or 0 for an empty group.
                If mSeries.Count > 0 Then
                    lVal = mSeries(0).MaxValue
                    For Each lSerie In mSeries
                        If lVal < lSerie.MaxValue Then lVal = lSerie.MaxValue
                    Next
                Else
                    lVal = 0
                End If
                Return lVal
            End Get
        End Property

        Public ReadOnly Property MinValue() As Integer Implements IGrpSerie.MinValue
            Get
                Dim lVal As Integer
                Dim lSerie As ClsSerie
                If mSeries.Count > 0 Then
                    ' Starts from the first member's maximum, then takes the smallest MinValue of
                    ' all members, which is never above it; an empty group gives 0.
                    lVal = mSeries(0).MaxValue
                    For Each lSerie In mSeries
                        If lVal > lSerie.MinValue Then lVal = lSerie.MinValue
                    Next
                Else
                    lVal = 0
                End If
                Return lVal
            End Get
        End Property
    End Class

    Private Sub TRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRefresh.Tick

        RaiseEvent RefreshGraphic(Me)
        ' The offset wraps at 2 * mGridSize, the spacing of the vertical lines drawn in OnPaint, so
        ' the grid seems to scroll left without a jump whatever the step. With the defaults 12 and
        ' 2 it runs 0, 2, … 22 and then returns to 0 at 24.
        mXMove = (mXMove + mStep) Mod (mGridSize * 2)
        ' Schedules a repaint that draws the new points and the shifted grid.
        Invalidate()
    End Sub
End Class
