''' <summary>
''' Keeps trend values for four units, each with a scratch grid and a history grid indexed by loop
''' row and sample column. FillTemp writes values into a scratch grid, and CalcPoint averages the
''' first MaxTempPoints of them for one loop. FillActual writes into a history grid, and GetValue
''' and IsActive read it back. These methods choose a unit's grid with a Select Case on 0 to 3. The
''' constructor creates the items that the Fill methods then change in place, and MoveUp scrolls the
''' first 150 history columns one place left, leaving a new item at column 149.
''' </summary>
Public Class ClsTrend

    ''' <summary>
    ''' Scratch grids, one per unit: the row is the loop (0 to 20) and the column is the sample
    ''' slot. Only columns 0 to 11 receive items, so column 12 stays Nothing.
    ''' </summary>
    Private goTempArry0(20, 12) As clsItem
    Private goTempArry1(20, 12) As clsItem
    Private goTempArry2(20, 12) As clsItem
    Private goTempArry3(20, 12) As clsItem
    ''' <summary>
    ''' History grids, one per unit, with 601 columns per loop row.
    ''' </summary>
    Private goArry0(20, 600) As clsItem
    Private goArry1(20, 600) As clsItem
    Private goArry2(20, 600) As clsItem
    Private goArry3(20, 600) As clsItem

    Private goTempIdx As Integer = 0
    Private goIdx As Integer = 0
    ''' <summary>
    ''' Number of scratch slots CalcPoint averages. A value above 12 reaches the empty column 12,
    ''' and 0 makes the average 0/0, which is NaN.
    ''' </summary>
    Private giMaxTempPoints As Integer = 12

    Public Property MaxTempPoints() As Integer
        Get
            Return giMaxTempPoints
        End Get
        Set(ByVal Value As Integer)
            giMaxTempPoints = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears loop rows 0 to 3 only: scratch columns 0 to 11 and history columns 0 to 600. Rows 4
    ''' to 20 keep their items.
    ''' </summary>
    Public Sub dispose()
        Dim i As Integer = 0
        Dim x As Integer = 0

        For i = 0 To 3
            For x = 0 To 11
                goTempArry0(i, x) = Nothing
                goTempArry1(i, x) = Nothing
                goTempArry2(i, x) = Nothing
                goTempArry3(i, x) = Nothing
            Next x
        Next i

        For i = 0 To 3
            For x = 0 To 600
                goArry0(i, x) = Nothing
                goArry1(i, x) = Nothing
                goArry2(i, x) = Nothing
                goArry3(i, x) = Nothing
            Next x
        Next i

    End Sub
    ''' <summary>
    ''' Each cell must already hold an item before it is written, because the Fill methods set
    ''' fields on the existing item rather than creating one.
    ''' </summary>
    Public Sub New()
        Dim i As Integer = 0
        Dim x As Integer = 0

        For i = 0 To 20
            For x = 0 To 11
                goTempArry0(i, x) = New clsItem
                goTempArry1(i, x) = New clsItem
                goTempArry2(i, x) = New clsItem
                goTempArry3(i, x) = New clsItem
            Next x
        Next i

        For i = 0 To 20
            For x = 0 To 600
                goArry0(i, x) = New clsItem
                goArry1(i, x) = New clsItem
                goArry2(i, x) = New clsItem
                goArry3(i, x) = New clsItem
            Next x
        Next i
    End Sub

    ''' <summary>
    ''' Selects the unit's scratch grid by unit number. A unit outside 0 to 3 matches no case, so
    ''' nothing is stored.
    ''' </summary>
    Public Sub FillTemp(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal bActive As Boolean, ByVal idx As Integer, ByVal fValue As Double, ByVal dDate As DateTime)
        Select Case iUnit
            Case 0
                goTempArry0(iLoop, idx).Unit = iUnit
                goTempArry0(iLoop, idx).Lp = iLoop
                goTempArry0(iLoop, idx).CurrentValue = fValue
                goTempArry0(iLoop, idx).Timestamp = dDate
                goTempArry0(iLoop, idx).Active = bActive
            Case 1
                goTempArry1(iLoop, idx).Unit = iUnit
                goTempArry1(iLoop, idx).Lp = iLoop
                goTempArry1(iLoop, idx).CurrentValue = fValue
                goTempArry1(iLoop, idx).Timestamp = dDate
                goTempArry1(iLoop, idx).Active = bActive
            Case 2
                goTempArry2(iLoop, idx).Unit = iUnit
                goTempArry2(iLoop, idx).Lp = iLoop
                goTempArry2(iLoop, idx).CurrentValue = fValue
                goTempArry2(iLoop, idx).Timestamp = dDate
                goTempArry2(iLoop, idx).Active = bActive
            Case 3
                goTempArry3(iLoop, idx).Unit = iUnit
                goTempArry3(iLoop, idx).Lp = iLoop
                goTempArry3(iLoop, idx).CurrentValue = fValue
                goTempArry3(iLoop, idx).Timestamp = dDate
                goTempArry3(iLoop, idx).Active = bActive
        End Select
    End Sub

    ''' <summary>
    ''' Works like FillTemp but writes into the history grid, where idx may run from 0 to 600.
    ''' </summary>
    Public Sub FillActual(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal bActive As Boolean, ByVal idx As Integer, ByVal fValue As Double, ByVal dDate As DateTime)
        Select Case iUnit
            Case 0
                goArry0(iLoop, idx).Unit = iUnit
                goArry0(iLoop, idx).Lp = iLoop
                goArry0(iLoop, idx).CurrentValue = fValue
                goArry0(iLoop, idx).Timestamp = dDate
                goArry0(iLoop, idx).Active = bActive
            Case 1
                goArry1(iLoop, idx).Unit = iUnit
                goArry1(iLoop, idx).Lp = iLoop
                goArry1(iLoop, idx).CurrentValue = fValue
                goArry1(iLoop, idx).Timestamp = dDate
                goArry1(iLoop, idx).Active = bActive
            Case 2
                goArry2(iLoop, idx).Unit = iUnit
                goArry2(iLoop, idx).Lp = iLoop
                goArry2(iLoop, idx).CurrentValue = fValue
                goArry2(iLoop, idx).Timestamp = dDate
                goArry2(iLoop, idx).Active = bActive
            Case 3
                goArry3(iLoop, idx).Unit = iUnit
                goArry3(iLoop, idx).Lp = iLoop
                goArry3(iLoop, idx).CurrentValue = fValue
                goArry3(iLoop, idx).Timestamp = dDate
                goArry3(iLoop, idx).Active = bActive
        End Select

    End Sub

    ''' <summary>
    ''' Sums the first MaxTempPoints scratch values of one loop, ignoring Active. With the default
    ''' 12 and values summing to 60, it returns 5. An unknown unit adds nothing, so the result is 0
    ''' while MaxTempPoints is positive.
    ''' </summary>
    Public Function CalcPoint(ByVal iunt As Integer, ByVal iLp As Integer) As Double
        Dim i As Integer = 0
        Dim dTemp As Double = 0
        Dim dAvg As Double = 0

        For i = 0 To (giMaxTempPoints - 1)
            Select Case iunt
                Case 0
                    dTemp = dTemp + goTempArry0(iLp, i).CurrentValue
                Case 1
                    dTemp = dTemp + goTempArry1(iLp, i).CurrentValue
                Case 2
                    dTemp = dTemp + goTempArry2(iLp, i).CurrentValue
                Case 3
                    dTemp = dTemp + goTempArry3(iLp, i).CurrentValue
            End Select
        Next i

        dAvg = dTemp / giMaxTempPoints

        Return dAvg

    End Function

    ''' <summary>
    ''' Returns the stored value only when the cell's Lp equals the requested loop, otherwise 0.
    ''' Units outside 0 to 3 also give 0.
    ''' </summary>
    Public Function GetValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal idx As Integer) As Double
        Dim iValue As Double = 0.0
        Select Case iUnit
            Case 0
                If iLoop = goArry0(iLoop, idx).Lp Then iValue = goArry0(iLoop, idx).CurrentValue

            Case 1
                If iLoop = goArry1(iLoop, idx).Lp Then iValue = goArry1(iLoop, idx).CurrentValue

            Case 2
                If iLoop = goArry2(iLoop, idx).Lp Then iValue = goArry2(iLoop, idx).CurrentValue

            Case 3
                If iLoop = goArry3(iLoop, idx).Lp Then iValue = goArry3(iLoop, idx).CurrentValue
        End Select

        Return (iValue)
    End Function

    ''' <summary>
    ''' Declared as Double, so a True flag comes back as -1 and False as 0.
    ''' </summary>
    Public Function IsActive(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal idx As Integer) As Double
        Dim iValue As Boolean = False
        Select Case iUnit
            Case 0
                If iLoop = goArry0(iLoop, idx).Lp Then iValue = goArry0(iLoop, idx).Active

            Case 1
                If iLoop = goArry1(iLoop, idx).Lp Then iValue = goArry1(iLoop, idx).Active

            Case 2
                If iLoop = goArry2(iLoop, idx).Lp Then iValue = goArry2(iLoop, idx).Active

            Case 3
                If iLoop = goArry3(iLoop, idx).Lp Then iValue = goArry3(iLoop, idx).Active
        End Select

        Return iValue
    End Function

    ''' <summary>
    ''' Scrolls the history one column left for loop rows 0 to 19. Column 0 is dropped, columns 1 to
    ''' 149 move down one place, and column 149 gets a new item. Row 20 and columns 150 to 600 are
    ''' not touched.
    ''' </summary>
    Public Sub MoveUp()
        Dim x As Integer = 0
        Dim i As Integer = 0

        For i = 0 To 19
            For x = 0 To 148
                goArry0(i, x) = goArry0(i, x + 1)
                goArry1(i, x) = goArry1(i, x + 1)
                goArry2(i, x) = goArry2(i, x + 1)
                goArry3(i, x) = goArry3(i, x + 1)
            Next x
            goArry0(i, 149) = New clsItem
            goArry1(i, 149) = New clsItem
            goArry2(i, 149) = New clsItem
            goArry3(i, 149) = New clsItem
        Next i

    End Sub

    Public Sub Update()

    End Sub
End Class
