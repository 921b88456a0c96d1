''' <summary>
''' Drives Form2 as the program joins it, without its Load (the licence check), on the tk that
''' the build makes in the program folder.
''' </summary>
Public Class Form2Tests
    ''' <summary>
    ''' These flags reach the form's non-public instance members: Press uses them for
    ''' Control.OnClick, Paper for the tklist field, and Tick for the newtime property and
    ''' Timer.OnTick.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' This is the folder of the built program's assembly. The process test runs from it, the bank
    ''' file tk is opened from it, and the expected sound paths are built on it.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.GetDirectoryName(GetType(Form2).Assembly.Location)

    ''' <summary>
    ''' Find is called with True, so it searches nested panels too, and the first match is taken. A
    ''' missing name fails at index 0, and a control of another type fails the cast.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' OnClick is invoked directly, so the Click handlers run even though the form is never shown
    ''' or activated.
    ''' </summary>
    Private Shared Sub Press(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Sub Press(ByVal f As Form, ByVal name As String)
        Press(Ctl(Of Control)(f, name))
    End Sub

    ''' <summary>
    ''' The returned list is the form's own object, so tests that set b2 on it change what the form
    ''' later scores.
    ''' </summary>
    Private Shared Function Paper(ByVal f As Form2) As List(Of k1)
        Return CType(GetType(Form2).GetField("tklist", Flags).GetValue(f), List(Of k1))
    End Function

    ''' <summary>
    ''' Panel3 holds one button per drawn question, in paper order, so index i is question i+1. For
    ''' example, index 99 carries the text "100".
    ''' </summary>
    Private Shared Function Question(ByVal f As Form, ByVal i As Integer) As Button
        Return CType(Ctl(Of Panel)(f, "Panel3").Controls(i), Button)
    End Function

    Private Shared Function Text(ByVal f As Form, ByVal name As String) As String
        Return Ctl(Of Control)(f, name).Text
    End Function

    ''' <summary>Clicks the answer button of each letter (A–D, 对, 错) in the given order.</summary>
    Private Shared Sub Answer(ByVal f As Form, ByVal letters As String)
        For Each c As Char In letters
            ' Choose is 1-based, so IndexOf needs +1. For example, "C" is at index 4, giving the
            ' 5th name, Button4. "对" is at index 2, giving the 3rd name, Button1, so true/false
            ' share Button1 and Button2 with A and B.
            Press(f, Choose("AB对错CD".IndexOf(c) + 1, "Button1", "Button2", "Button1", "Button2", "Button4", "Button3"))
        Next
    End Sub

    Private Shared Function Wrong(ByVal key As String) As String
        ' This gives an answer that differs from the key: A becomes B, 对 and 错 swap, and any other
        ' key (B, C, D or several letters) becomes A.
        Return If(key = "A", "B", If(key = "对", "错", If(key = "错", "对", "A")))
    End Function

    Private Shared Sub Tick(ByVal f As Form2)
        ' One tick of the form's minute timer is fired at once instead of waiting for its
        ' interval.
        Dim t As Timer = CType(GetType(Form2).GetProperty("newtime", Flags).GetValue(f), Timer)
        GetType(Timer).GetMethod("OnTick", Flags).Invoke(t, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartEndsAtTheLicenceCheck()
        ' This runs the real program with its Load under mono. The test expects it to exit within
        ' 60 s after printing the device-id message.
        Dim p As New ProcessStartInfo("mono", "draribex.exe")
        p.WorkingDirectory = dir
        p.UseShellExecute = False
        p.RedirectStandardOutput = True
        Using pr As Process = Process.Start(p)
            ' Output is read asynchronously before waiting, so a full pipe cannot stall the child
            ' process.
            Dim output As Threading.Tasks.Task(Of String) = pr.StandardOutput.ReadToEndAsync()
            Dim ended As Boolean = pr.WaitForExit(60000)
            If Not ended Then pr.Kill()
            Assert.True(ended)
            Assert.Contains("IOCTL_HAL_GET_DEVICEID is not supported on this device", output.Result)
        End Using
    End Sub

    <Fact>
    Public Sub Subject1ExamDrawsAnswersMovesAndScores()
        Using f As New Form2
            ' Button8 starts subject 1. The paper must hold 100 distinct questions: 60 of t_class
            ' 1, then 40 of t_class 3, all with bz km1.
            Press(f, "Button8")
            Dim tk As List(Of k1) = Paper(f)
            Assert.Equal(100, tk.Count)
            Assert.Equal(100, Ctl(Of Panel)(f, "Panel3").Controls.Count)
            Assert.Equal("100", Question(f, 99).Text)
            Assert.Equal(100, tk.Select(Function(q) q.bh).Distinct().Count())
            Assert.True(tk.Take(60).All(Function(q) q.t_class = 1 And q.bz = "km1"))
            Assert.True(tk.Skip(60).All(Function(q) q.t_class = 3 And q.bz = "km1"))
            Assert.Equal("结束考试", Text(f, "Button8"))
            Assert.StartsWith("第1题(单选题):" & tk(0).bt, Text(f, "st_bt"))
            ' A right answer to question 1 moves on to question 2. After the wrong answer to
            ' question 2, Button6 brings back question 2, and two Button5 presses reach question
            ' 4.
            Answer(f, tk(0).answer)
            Assert.Equal("2", Text(f, "t_dangqan"))
            Answer(f, Wrong(tk(1).answer))
            Press(f, "Button6")
            Assert.StartsWith("第2题", Text(f, "st_bt"))
            Press(f, "Button5")
            Press(f, "Button5")
            Assert.Equal("4", Text(f, "t_dangqan"))
            ' Ending scores 1 point for the single right answer. Only the wrongly answered
            ' question 2 turns blue; the unanswered question 3 does not.
            Press(f, "Button8")
            Assert.Equal("1分", Text(f, "Label8"))
            Assert.Equal(Color.Blue, Question(f, 1).BackColor)
            Assert.NotEqual(Color.Blue, Question(f, 0).BackColor)
            Assert.NotEqual(Color.Blue, Question(f, 2).BackColor)
            Assert.Equal("科一开始", Text(f, "Button8"))
        End Using
    End Sub

    <Fact>
    Public Sub Subject4ExamDrawsByClassAndGathersMultipleChoice()
        Using f As New Form2
            ' Button10 starts subject 4 with 50 questions: 20 of class 3, 25 of class 1, then 5 of
            ' class 2, so index 45 is the first multiple-choice question.
            Press(f, "Button10")
            Dim tk As List(Of k1) = Paper(f)
            Assert.Equal(50, tk.Count)
            Assert.True(tk.Take(20).All(Function(q) q.t_class = 3 And q.bz = "km4"))
            Assert.True(tk.Skip(20).Take(25).All(Function(q) q.t_class = 1 And q.bz = "km4"))
            Assert.True(tk.Skip(45).All(Function(q) q.t_class = 2 And q.bz = "km4"))
            Press(Question(f, 45))
            Dim key As String = tk(45).answer
            Assert.Matches("^A?B?C?D?$", key)
            ' The key's letters are in ABCD order, so clicking them reversed checks that the
            ' stored and shown answer is put back into ABCD order.
            Answer(f, StrReverse(key))
            Assert.Equal(key, tk(45).b2)
            Assert.Equal(key, Text(f, "t_yida"))
            Press(f, "Button10")
            ' The single right multiple-choice answer is worth 2 points.
            Assert.Equal("2分", Text(f, "Label8"))
        End Using
    End Sub

    <Fact>
    Public Sub PracticeModeShowsTheKeyAndPlaysTheSound()
        Dim log As String = Path.GetTempFileName()
        ' The sound-playing code is expected to append each played file's path to the file named
        ' here. The variable is cleared in Finally so that other tests log nothing.
        Environment.SetEnvironmentVariable("COREDLL_SOUND_LOG", log)
        Try
            Using f As New Form2
                ' In practice mode a right answer does not move on, and it shows the key in
                ' t_daan. A wrong answer is still accepted and shown, and the sounds played are
                ' ok.wav and then Error.wav.
                Press(f, "Button7")
                Assert.Equal("模拟模式", Text(f, "Button7"))
                Press(f, "Button8")
                Dim key As String = Paper(f)(0).answer
                Answer(f, key)
                Assert.Equal("1", Text(f, "t_dangqan"))
                Assert.Equal(key, Text(f, "t_daan"))
                Answer(f, Wrong(key))
                Assert.Equal(Wrong(key), Text(f, "t_yida"))
            End Using
        Finally
            Environment.SetEnvironmentVariable("COREDLL_SOUND_LOG", Nothing)
        End Try
        Dim played As String() = File.ReadAllLines(log)
        File.Delete(log)
        Assert.Equal(New String() {Path.Combine(dir, "ok.wav"), Path.Combine(dir, "Error.wav")}, played)
    End Sub

    <Fact>
    Public Sub ReviewAfterTheEndShowsAnswerAndKey()
        Using f As New Form2
            Press(f, "Button8")
            Dim tk As List(Of k1) = Paper(f)
            Dim given As String = Wrong(tk(0).answer)
            ' The first question is single choice with an A–D key, so both letters index the four
            ' option labels below.
            Answer(f, given)
            Press(f, "Button8")
            Press(Question(f, 0))
            Assert.Equal(given, Text(f, "t_yida"))
            Assert.Equal(tk(0).answer, Text(f, "t_daan"))
            Dim shown As Label() = {Ctl(Of Label)(f, "st_t1"), Ctl(Of Label)(f, "st_t2"), Ctl(Of Label)(f, "st_t3"), Ctl(Of Label)(f, "st_t4")}
            ' In review the chosen option is white and the key is red.
            Assert.Equal(Color.White, shown("ABCD".IndexOf(given)).ForeColor)
            Assert.Equal(Color.Red, shown("ABCD".IndexOf(tk(0).answer)).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub QuestionPicturesComeFromDefaultBankAndImgFolder()
        Using f As New Form2
            ' Questions 1, 7 and 13 of the bank have phototype 0, 1 and 2.
            f.addtklist(New List(Of Short) From {1, 7, 13})
            Dim tk As List(Of k1) = Paper(f)
            Assert.Equal(New Short() {0, 1, 2}, tk.Select(Function(q) q.phototype).ToArray())
            Dim pb As PictureBox = Ctl(Of PictureBox)(f, "PictureBox1")
            Dim panel5 As Panel = Ctl(Of Panel)(f, "Panel5")
            ' Phototype 0 shows a 320×240 picture in PictureBox1, and phototype 1 shows a 64×48
            ' one while Panel5 stays empty. Phototype 2 puts an ImageCtrl into Panel5, starting at
            ' its first picture.
            Press(Question(f, 0))
            Assert.Equal(New Size(320, 240), pb.Image.Size)
            Press(Question(f, 1))
            Assert.Equal(New Size(64, 48), pb.Image.Size)
            Assert.Equal(0, panel5.Controls.Count)
            Press(Question(f, 2))
            Dim ic As ImageCtrl.ImageCtrl = CType(panel5.Controls(0), ImageCtrl.ImageCtrl)
            Assert.Equal(0, ic.SelectIndex)
            Assert.Equal(New Size(320, 240), ic.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub MinuteTimerCountsDown()
        Using f As New Form2
            Press(f, "Button8")
            ' Subject 1 counts down from 45 minutes, so one tick shows 44. Subject 4 starts from
            ' 30, so one tick shows 29.
            Tick(f)
            Assert.Equal("44分钟", Text(f, "Label7"))
            Tick(f)
            Assert.Equal("43分钟", Text(f, "Label7"))
        End Using
        Using f As New Form2
            Press(f, "Button10")
            Tick(f)
            Assert.Equal("29分钟", Text(f, "Label7"))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgram()
        ' There is no Using here, because Button9 is expected to dispose the form itself.
        Dim f As New Form2
        Press(f, "Button9")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub MultipleChoiceFlagsAndLettersAreInABCDOrder()
        Using f As New Form2
            ' Each of the four 0/1 flags selects A, B, C or D in that order. For example, "1010"
            ' gives "AC". A shorter string throws, because all four positions are read.
            Assert.Equal("AC", f.km4daan("1010"))
            Assert.Equal("BCD", f.km4daan("0111"))
            Assert.Equal("", f.km4daan("0000"))
            Assert.Throws(Of ArgumentOutOfRangeException)(Function() f.km4daan("10"))
            Ctl(Of Label)(f, "t_yida").Text = "DBA"
            ' ouderstr puts the letters of t_yida into ABCD order, so "DBA" becomes "ABD".
            Assert.Equal("ABD", f.ouderstr(""))
        End Using
    End Sub

    <Fact>
    Public Sub WrongAnswersTurnBlueAndUnansweredScoreNothing()
        Using f As New Form2
            f.addtklist(New List(Of Short) From {1, 2, 3})
            Dim tk As List(Of k1) = Paper(f)
            tk(0).b2 = tk(0).answer
            tk(1).b2 = Wrong(tk(1).answer)
            ' Question 1 is right, question 2 is wrong and question 3 is blank. sumtest(4) gives 2
            ' points and sumtest(1) gives 1 point, and only the wrong question turns blue.
            f.sumtest(4)
            Assert.Equal("2分", Text(f, "Label8"))
            f.sumtest(1)
            Assert.Equal("1分", Text(f, "Label8"))
            Assert.Equal(Color.Blue, Question(f, 1).BackColor)
            Assert.NotEqual(Color.Blue, Question(f, 2).BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub DrawsAreDistinctAndStayInRange()
        Using f As New Form2
            ' r_max is the last row index: asking more than the table holds gives every row once.
            Assert.Equal(New Short() {0, 1, 2, 3, 4, 5}, f.getrand(0, 5, 10).OrderBy(Function(n) n).ToArray())
            ' Asking for 60 of the 60 rows 0–59 must give each row once.
            Assert.Equal(60, f.getrand(0, 59, 60).Distinct().Count())
        End Using
        Using f1 As New Form1
            ' Form1 has its own getrand, held to the same rule.
            Assert.Equal(New Short() {0, 1, 2, 3, 4, 5}, f1.getrand(0, 5, 6).OrderBy(Function(n) n).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub QuestionBankOpensOnlyWithItsPassword()
        Using conn As New SQLiteConnection("Data Source=" & Path.Combine(dir, "tk") & ";Version=3")
            conn.Open()
            Using cmd As New SQLiteCommand("select count(*) from k1", conn)
                ' Open succeeds without the password; the failure is expected at the first query
                ' of table k1.
                Assert.Throws(Of SQLiteException)(Function() cmd.ExecuteScalar())
            End Using
        End Using
    End Sub
End Class
