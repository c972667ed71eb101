' One test a job of ../shared/JOBS.md, each driving a real Form1 through the events its Handles clauses take.
Public Class GameTests
    ''' <summary>
    ''' Instance, non-public and public flags together let reflection reach the form's private
    ''' fields and the protected On* event raisers.
    ''' </summary>
    Const Members = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' Calling the protected OnClick, OnTick or OnKeyDown raiser fires the event itself, so the
        ' form's Handles clauses run just as they would for real input.
        target.GetType().GetMethod(method, Members).Invoke(target, {e})
    End Sub

    Private Shared Function Field(f As Form1, name As String) As Object
        Return GetType(Form1).GetField(name, Members).GetValue(f)
    End Function

    Private Shared Sub SetField(f As Form1, name As String, value As Object)
        GetType(Form1).GetField(name, Members).SetValue(f, value)
    End Sub

    Private Shared Function GameTimer(f As Form1) As Timer
        ' Timer1 is read with GetProperty rather than GetField, so the returned object is the same
        ' timer the form's handler listens to.
        Return GetType(Form1).GetProperty("Timer1", Members).GetValue(f)
    End Function

    Private Shared Sub ClickStart(f As Form1)
        ' Label3 acts as the start button, and its text reads "click to start" whenever a game can
        ' begin.
        Raise(f.Controls("Label3"), "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Sub Tick(f As Form1)
        Raise(GameTimer(f), "OnTick", EventArgs.Empty)
    End Sub

    Private Shared Sub Press(f As Form1, key As Keys)
        Raise(f, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Private Shared Function Head(f As Form1) As String
        Return Field(f, "headx") & "," & Field(f, "heady")
    End Function

    Private Shared Function CellColor(image As Image, x As Integer, y As Integer) As Integer
        ' Cells are 20 pixels square and numbered from 1, so this samples each cell's centre; for
        ' example, cell 22 maps to pixel 430.
        Return CType(image, Bitmap).GetPixel(x * 20 - 10, y * 20 - 10).ToArgb()
    End Function

    Private Shared Function StartGame() As Form1
        Dim f As New Form1()
        ' The board click draws the grid and snake, and only then does the Label3 click start the
        ' level.
        Raise(f.Controls("PictureBox1"), "OnClick", EventArgs.Empty)
        ClickStart(f)
        Return f
    End Function

    ' Puts apples on the given cells (x1, y1, x2, y2, ...) in place of the level's own.
    Private Shared Sub PutApples(f As Form1, ParamArray cells() As Integer)
        ' The sizes match the form's own arrays, and index 0 stays unused because cells and apples
        ' count from 1.
        Dim apple(50, 40) As Integer, location(10, 2) As Integer
        For k = 1 To cells.Length \ 2
            location(k, 1) = cells(2 * k - 2) : location(k, 2) = cells(2 * k - 1)
            apple(location(k, 1), location(k, 2)) = 1
        Next
        SetField(f, "apple", apple) : SetField(f, "apple_location", location)
        ' The count becomes apple_left, so eating the last of these apples triggers the level-up
        ' path.
        SetField(f, "apple_left", cells.Length \ 2)
    End Sub

    <Fact> Sub ClickOnTheBoardDrawsGridAndSnake()
        Dim f As New Form1()
        Dim board As PictureBox = f.Controls("PictureBox1")
        Raise(board, "OnClick", EventArgs.Empty)
        Assert.Equal("click to start", f.Controls("Label3").Text)
        ' Pixel 902,642 lies just past cell 45,32, outside the grid, so the plain background shows
        ' there.
        Assert.Equal(Color.DarkGreen.ToArgb(), CType(board.BackgroundImage, Bitmap).GetPixel(902, 642).ToArgb())
        Assert.Equal(Color.Lavender.ToArgb(), CType(board.BackgroundImage, Bitmap).GetPixel(882, 622).ToArgb()) ' cell 45,32
        Assert.Equal(Color.Pink.ToArgb(), CellColor(board.Image, 22, 15))
        For x = 18 To 21
            Assert.Equal(Color.LightGreen.ToArgb(), CellColor(board.Image, x, 15))
        Next
        ' An ARGB value of 0 is fully transparent, which means nothing was drawn on cell 17,15
        ' behind the tail.
        Assert.Equal(0, CellColor(board.Image, 17, 15))
    End Sub

    <Fact> Sub ClickToStartBeginsLevelOneOnce()
        Dim f = StartGame()
        Assert.Equal("level : 1", f.Controls("Label4").Text)
        Assert.Contains("arrow keys", f.Controls("Label2").Text)
        Assert.Equal("", f.Controls("Label3").Text)
        Assert.Equal("", f.Controls("Label5").Text)
        Assert.True(GameTimer(f).Enabled)
        Assert.Equal(400, GameTimer(f).Interval)
        Dim location(,) As Integer = Field(f, "apple_location")
        For i = 1 To 10
            Assert.NotEqual(0, location(i, 1))
        Next
        Tick(f)
        ' A second click while the timer runs must not restart the game, so the head stays where
        ' the tick moved it.
        ClickStart(f)
        Assert.Equal("23,15", Head(f))
    End Sub

    <Fact> Sub ArrowKeysTurnRelativeToTheWayTheSnakeMoves()
        Dim f = StartGame()
        ' From right: up, right, down, left (past the last direction), down (before the first).
        Dim turns = {Keys.Left, Keys.Right, Keys.Right, Keys.Right, Keys.Left}
        ' The snake starts heading right from 22,15; Left turns it up to 22,14, and each Right
        ' turns it a quarter clockwise from there.
        Dim heads = {"22,14", "23,14", "23,15", "22,15", "22,16"}
        For k = 0 To 4
            Press(f, turns(k))
            Tick(f)
            Assert.Equal(heads(k), Head(f))
        Next
    End Sub

    <Fact> Sub EachTickMovesTheHeadAndScores()
        Dim f = StartGame()
        PutApples(f, 30, 20)
        Tick(f)
        Dim board As PictureBox = f.Controls("PictureBox1"), shown = board.Image
        Tick(f)
        Assert.Throws(Of ArgumentException)(Function() shown.Width) ' the replaced frame is disposed
        Assert.Equal("24,15", Head(f))
        ' Each tick adds one point, and the far-away apple is never reached, so two ticks give a
        ' score of 2.
        Assert.Equal("score : 2", f.Controls("Label1").Text)
        Assert.Equal("apple : 1", f.Controls("Label3").Text)
        Assert.Equal(Color.Pink.ToArgb(), CellColor(board.Image, 24, 15))
        Assert.Equal(Color.LightGreen.ToArgb(), CellColor(board.Image, 23, 15))
        Assert.Equal(Color.Red.ToArgb(), CellColor(board.Image, 30, 20))
    End Sub

    <Fact> Sub EatingGrowsAndTheLastAppleLevelsUp()
        Dim f = StartGame()
        PutApples(f, 23, 15, 30, 20)
        Tick(f)
        ' One point for the tick plus ten for the apple gives 11, and the snake grows from 5 cells
        ' to 6.
        Assert.Equal("score : 11", f.Controls("Label1").Text)
        Assert.Equal("apple : 1", f.Controls("Label3").Text)
        Assert.Equal(6, Field(f, "snake_length"))
        ' Each level multiplies the interval by 0.8 and rounds it: 400, 320, 256, then 204.8
        ' rounds to 205.
        For Each interval In {320, 256, 205}
            ' The snake keeps heading right along row 15, so a lone apple just ahead is eaten on
            ' the next tick; this leaves apple_left at 0 and ten new apples appear.
            PutApples(f, Field(f, "headx") + 1, 15)
            Tick(f)
            Assert.Equal("apple : 10", f.Controls("Label3").Text)
            Assert.Equal(interval, GameTimer(f).Interval)
        Next
        Assert.Equal("level : 4", f.Controls("Label4").Text)
        ' Three more ticks of 1 + 10 points each take the score from 11 to 44.
        Assert.Equal("score : 44", f.Controls("Label1").Text)
        Assert.Equal(9, Field(f, "snake_length"))
    End Sub

    <Fact> Sub BorderAndOwnBodyEndTheGame()
        Dim f = StartGame()
        ' Column 45 is the last one, so the next rightward tick leaves the board.
        SetField(f, "headx", 45)
        For Each crash In {"border", "body"}
            If crash = "body" Then
                ClickStart(f)
                Assert.True(GameTimer(f).Enabled)
                Assert.Equal("", f.Controls("Label5").Text)
                ' After the restart, four ticks take the head to 26,15; two Right turns lead down
                ' to 26,16 and then left to 25,16, and a third Right points it up into its own
                ' body at 25,15.
                For k = 1 To 4
                    Tick(f)
                Next
                For k = 1 To 2
                    Press(f, Keys.Right)
                    Tick(f)
                Next
                Press(f, Keys.Right)
            End If
            Tick(f)
            Assert.Equal(" Fail !!!", f.Controls("Label5").Text)
            Assert.False(GameTimer(f).Enabled)
            Assert.Equal("click to start", f.Controls("Label3").Text)
        Next
    End Sub

    <Fact> Sub ApplesLandOnTenCellsAcrossTheBoard()
        Dim f = StartGame()
        Dim columns As New HashSet(Of Integer)
        For game = 1 To 200
            ' Stopping the timer lets the next click start a fresh game, since a click during play
            ' is ignored.
            GameTimer(f).Enabled = False
            ClickStart(f)
            Dim location(,) As Integer = Field(f, "apple_location"), apple(,) As Integer = Field(f, "apple")
            Assert.Equal(10, apple.Cast(Of Integer)().Sum()) ' no two apples share a cell
            For i = 1 To 10
                Assert.InRange(location(i, 1), 1, 45)
                Assert.InRange(location(i, 2), 1, 32)
                columns.Add(location(i, 1))
            Next
        Next
        ' Over 200 games, at least one apple must land in column 45, which shows the last column
        ' can be reached.
        Assert.Contains(45, columns)
    End Sub

    <Fact> Sub ANewGameKeepsNoScoreNorAppleOfTheLast()
        Dim f = StartGame()
        PutApples(f, 23, 15)
        ' Turning up makes the snake miss the apple at 23,15; setting heady to 1 then sends the
        ' next tick off the top edge.
        Press(f, Keys.Left)
        Tick(f)
        SetField(f, "heady", 1)
        Tick(f)
        ClickStart(f)
        Dim apple(,) As Integer = Field(f, "apple"), location(,) As Integer = Field(f, "apple_location")
        Dim leftover = CType(apple.Clone(), Integer(,))
        For i = 1 To 10
            leftover(location(i, 1), location(i, 2)) = 0
        Next
        Assert.Equal(0, leftover.Cast(Of Integer)().Sum())
        ' After a restart the score starts from zero, so the next tick scores 1, plus 10 only if a
        ' new apple happened to land on 23,15.
        Dim expected = "score : " & (1 + 10 * apple(23, 15))
        Tick(f)
        Assert.Equal(expected, f.Controls("Label1").Text)
    End Sub
End Class
