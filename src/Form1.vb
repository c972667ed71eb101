''' <summary>
''' Runs a snake game on a 45 by 32 grid of 20-pixel cells drawn in PictureBox1. Clicking the
''' picture draws the grid and the starting snake, and clicking Label3 calls set_start, which resets
''' the state, places ten apples and starts Timer1. Each tick moves the head by dx and dy, which the
''' arrow keys set. It then shifts the body held in dataline, ends the game on a hit with the body
''' or the border, redraws the snake and updates the score. Apples are kept both in the apple grid
''' and in the apple_location list, and eating all ten starts a new, faster level.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Row i holds the column (,1) and row (,2) of one snake cell; row 1 is the head and rows up to
    ''' snake_length are the body.
    ''' </summary>
    Dim dataline(150, 2) As Object
    Dim datatable(30, 30) As Object
    Dim a, i, j, m, n, dy, apple_left, n_level, color_n As Integer
    Dim dx As Integer = 1
    Dim direction As Integer
    Dim headx, heady, tailx, taily, snake_length, score As Integer
    Dim started As Boolean
    Dim bmp1 As New Bitmap(1355, 965)
    ''' <summary>
    ''' Indexed (column, row); a value above 0 marks an apple, and that value times 10 is the bonus
    ''' for eating it.
    ''' </summary>
    Dim apple(50, 40) As Integer
    ''' <summary>
    ''' Ten apple slots of (column, row); a column of 0 means that apple was eaten, and the slot is
    ''' skipped when drawing.
    ''' </summary>
    Dim apple_location(10, 2) As Integer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    Private Sub label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

        ' Clicks while a game is running are ignored, so a game cannot be reset mid-play.
        If (Timer1.Enabled = True) Then Exit Sub
        Call set_start()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim bmp As New Bitmap(1355, 965)
        Dim g As Graphics = Graphics.FromImage(bmp1)
        Dim g2 As Graphics = Graphics.FromImage(bmp)

        ' The grid lines go on bmp1 as the background image and are drawn once; the snake goes on
        ' a separate overlay image that each tick replaces.
        If started = False Then
            g.DrawRectangle(Pens.DarkGreen, 1, 1, 901, 641)
            started = True

            For i = 1 To 45 'This for loop is used for drawing 20x20 boxes.(45*32)
                For j = 1 To 32
                    g.DrawRectangle(Pens.Lavender, i * 20 - 20 + 2, j * 20 - 20 + 2, 19, 19)
                Next
            Next

            snake_length = 5
            headx = 22 : heady = 15
            dataline(1, 1) = 22 : dataline(1, 2) = 15
            dataline(2, 1) = 21 : dataline(2, 2) = 15
            dataline(3, 1) = 20 : dataline(3, 2) = 15
            dataline(4, 1) = 19 : dataline(4, 2) = 15
            dataline(5, 1) = 18 : dataline(5, 2) = 15

            g2.FillRectangle(Brushes.Pink, 22 * 20 - 20 + 2, 15 * 20 - 20 + 2, 19, 19)
            g2.FillRectangle(Brushes.LightGreen, 21 * 20 - 20 + 2, 15 * 20 - 20 + 2, 19, 19)
            g2.FillRectangle(Brushes.LightGreen, 20 * 20 - 20 + 2, 15 * 20 - 20 + 2, 19, 19)
            g2.FillRectangle(Brushes.LightGreen, 19 * 20 - 20 + 2, 15 * 20 - 20 + 2, 19, 19)
            g2.FillRectangle(Brushes.LightGreen, 18 * 20 - 20 + 2, 15 * 20 - 20 + 2, 19, 19)

            PictureBox1.BackgroundImage = bmp1 : PictureBox1.Image = bmp
        End If
        g.Dispose() : g2.Dispose()
        ' When the game had already started, bmp was never shown, so it is released here.
        If PictureBox1.Image IsNot bmp Then bmp.Dispose()
        Label3.Text = "click to start"
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        a = e.KeyCode

        ' Left turns counter-clockwise through 1 left, 2 up, 3 right, 4 down, so moving right (3)
        ' becomes up (2); Right turns clockwise and wraps 4 to 1.
        If a = Keys.Left Then
            direction = direction - 1
            If direction < 1 Then direction = 4
        End If

        If a = Keys.Right Then
            direction = direction + 1
            If direction > 4 Then direction = 1
        End If

        ' Any other key leaves direction unchanged and only recomputes the same dx and dy.
        Select Case direction
            Case 1
                dx = -1 : dy = 0
            Case 2
                dx = 0 : dy = -1
            Case 3
                dx = 1 : dy = 0
            Case 4
                dx = 0 : dy = 1
        End Select

    End Sub

    Private Sub timer1_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        headx = headx + dx
        heady = heady + dy

        For i = 2 To snake_length 'check whether the snake eats itself before moving its body
            If dataline(i, 1) = headx Then
                If dataline(i, 2) = heady Then
                    Timer1.Enabled = False
                    Label5.Text = " Fail !!!"
                    Label3.Text = "click to start"
                    Exit Sub
                End If
            End If
        Next


        dataline(snake_length, 1) = 0 : dataline(snake_length, 2) = 0

        For i = snake_length To 2 Step -1 'change body of the snake

            dataline(i, 1) = dataline(i - 1, 1)
            dataline(i, 2) = dataline(i - 1, 2)
        Next

        ' The border check comes after the shift, so on failure the body has already moved but the
        ' new head is neither stored nor drawn.
        If headx < 1 Or headx > 45 Then
            Timer1.Enabled = False
            Label5.Text = " Fail !!!"
            Label3.Text = "click to start"
            Exit Sub
        End If

        If heady < 1 Or heady > 32 Then
            Timer1.Enabled = False
            Label5.Text = " Fail !!!"
            Label3.Text = "click to start"
            Exit Sub
        End If

        dataline(1, 1) = headx : dataline(1, 2) = heady
        Label1.Text = snake_length

        'draw apple
        Dim bmp As New Bitmap(1355, 965)
        Dim g As Graphics = Graphics.FromImage(bmp)
        For i = 1 To 10
            n = apple_location(i, 1)
            If n = 0 Then Continue For
            m = apple_location(i, 2)

            g.FillRectangle(Brushes.Red, n * 20 - 20 + 2, m * 20 - 20 + 2, 19, 19)
        Next

        ' draw head
        g.FillRectangle(Brushes.Pink, headx * 20 - 20 + 2, heady * 20 - 20 + 2, 19, 19)

        ' draw body
        For i = 2 To snake_length
            g.FillRectangle(Brushes.LightGreen, dataline(i, 1) * 20 - 20 + 2, dataline(i, 2) * 20 - 20 + 2, 19, 19)
        Next
        g.Dispose()
        ' The old overlay is released only after the new one is assigned, so the picture box never
        ' holds a disposed image.
        Dim shown As Image = PictureBox1.Image
        PictureBox1.Image = bmp
        If shown IsNot Nothing Then shown.Dispose()

        ' Each tick adds 1; an apple adds 10 times its grid value, which create_apple always sets
        ' to 1, so 10 points.
        score = score + 1

        If apple(headx, heady) > 0 Then
            score = score + 10 * apple(headx, heady)
            apple(headx, heady) = 0

            For i = 1 To 10
                If apple_location(i, 1) = headx Then
                    If apple_location(i, 2) = heady Then
                        apple_location(i, 1) = 0
                        apple_location(i, 2) = 0
                        apple_left = apple_left - 1
                        ' Eating the last apple of a level calls create_apple, which refills all
                        ' ten slots and raises the level.
                        If apple_left < 1 Then Call create_apple()
                        ' The new last row still holds zeros until the next tick's shift copies
                        ' the previous tail into it.
                        snake_length = snake_length + 1
                        Exit For
                    End If
                End If
            Next
        End If

        Label1.Text = "score : " & score
        Label3.Text = "apple : " & apple_left

    End Sub

    Private Sub create_apple()

        Randomize()
        apple_left = 10
        n_level = n_level + 1
        Label4.Text = "level : " & n_level
        ' The interval shrinks by a fifth per level: set_start sets 500, so level 1 runs at 400
        ' ms, then 320, 256 and 205 after rounding to Integer.
        Timer1.Interval = Timer1.Interval * 0.8
        For i = 1 To 10
            ' j is 1..1440, one value per cell of the 45x32 grid. The row is (j-1)\45+1, so j=1440
            ' gives row 32. The column is (j-1) Mod 45 + 1, which is 1..45. A cell that already
            ' holds an apple is picked again.
            Do
                j = Int(Rnd() * 1440) + 1
                m = Int((j - 1) / 45) + 1
                n = (j - 1) Mod 45 + 1
            Loop While apple(n, m) > 0
            apple(n, m) = 1
            apple_location(i, 1) = n : apple_location(i, 2) = m
        Next

    End Sub

    Private Sub set_start()

        n_level = 0
        score = 0
        ' ReDim without Preserve clears every apple left from the previous game.
        ReDim apple(50, 40)
        Timer1.Enabled = True
        ' This is set before create_apple runs, which then scales it to 400 for level 1.
        Timer1.Interval = 500
        direction = 3   'Start with moving to the right
        dx = 1 : dy = 0
        headx = 22 : heady = 15 'initial position for head
        ' Zeroing every row means rows past snake_length hold zeros when the snake grows into
        ' them.
        For i = 1 To 150
            dataline(i, 1) = 0 : dataline(i, 2) = 0
        Next

        snake_length = 5
        Call create_apple()

        Label2.Text = "Use only <- and ->" & vbCrLf & "these two arrow keys" & vbCrLf & "to control the snake." & vbCrLf & _
            "Don't go beyond the border." & vbCrLf & "Don't eat yourself."
        Label3.Text = ""
        apple_left = 10
        Label5.Text = ""

    End Sub
End Class
