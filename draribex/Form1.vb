' Runs a timed multiple-choice test form on Windows CE, with the kernel call going to CoreDll.dll.
' Questions come from a SQLite file named tk next to the executable. They are drawn at random into
' tklist, and each gets a numbered button in Panel3. Starting a test through test_st chains gettk
' and the ShowMsg loaders to fill tklist; st_click then shows one question, text_select records
' the choice in b2, and inittestend grades through sumtest. The list index, the button's number
' minus one and its index in Panel3.Controls must stay equal, because navigation, marking and
' grading all index by t_dangqan.Text minus one. On load, a device ID read through KernelIoControl
' must equal a string that DecryptDES recovers from a DLL call, or the form closes.
Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection



Imports System.Runtime.InteropServices
Imports System.ComponentModel
Public Class Form1
    ''' <summary>
    ''' Folder of the running assembly; the database, the default pictures, the img folder and the
    ''' sound files are all looked up under it.
    ''' </summary>
    Dim apppath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    ''' <summary>
    ''' Shared by every query helper. It is opened only at the end of Form1_Load and closed when the
    ''' form closes, so a query before then fails.
    ''' </summary>
    Dim conn As New SQLiteConnection("Data Source=" & apppath & "\tk;Version=3;Password=changeme")
    ''' <summary>
    ''' Questions of the current test in display order. Item i belongs to the button labelled i + 1,
    ''' which is also Panel3.Controls(i), because addlist adds one button for each item it appends.
    ''' </summary>
    Dim tklist As New List(Of k1)
    ''' <summary>
    ''' 0 when no test runs. test_st sets 2 for the km1 test and 4 for the km4 test, and inittestend
    ''' sets it back to 0. It picks the question limit, the timer length and how st_click and clshow
    ''' show answers.
    ''' </summary>
    Dim testms As Int16 = 0
    ''' <summary>
    ''' True after Button7 is toggled; text_select then shows the answer and plays a sound instead
    ''' of moving on. Button7 stays disabled during a test, so the mode cannot change mid-test.
    ''' </summary>
    Dim ismn As Boolean = False
    ''' <summary>
    ''' Set by inittestend; once True, st_click with no running test also marks the correct options
    ''' in red. Nothing in this form sets it back to False.
    ''' </summary>
    Dim testend As Boolean = False
    ''' <summary>
    ''' Remaining count shown by newtime_Tick; inittests sets it to 44 for testms 1 or 2 and 29
    ''' otherwise.
    ''' </summary>
    Dim testtimelog As Int16
    ''' <summary>
    ''' Plays the right or wrong sound in isdan.
    ''' </summary>
    Dim newsound As New Sound()
    Private Const METHOD_BUFFERED As Integer = 0
    Private Const FILE_ANY_ACCESS As Integer = 0
    Private Const FILE_DEVICE_HAL As Integer = 257
    Private Const ERROR_NOT_SUPPORTED As Integer = 50
    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
    Private Const IOCTL_HAL_GET_DEVICEID As Integer = 16842836
    ''' <summary>
    ''' Used as the DES initialisation vector in DecryptDES, which needs it to be eight bytes long.
    ''' </summary>
    Private Shared Keys As Byte() = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    ''' <summary>
    ''' Platform call into the Windows CE kernel. GetDeviceID calls it with IOCTL_HAL_GET_DEVICEID,
    ''' no input buffer, and an output buffer whose first four bytes carry its size.
    ''' </summary>
    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, _
        ByVal nInBufSize As Int32, ByVal lpOutBuf As Byte(), ByVal nOutBufSize As Int32, _
        ByRef lpBytesReturned As Int32) As Boolean

    ''' <summary>
    ''' Steps back one question. t_dangqan.Text holds the current 1-based number, so from 5 it
    ''' becomes 4 and the button at index 3, labelled 4, is shown. The Try swallows errors such as a
    ''' non-numeric t_dangqan.Text.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            If t_dangqan.Text > 1 And Panel3.Controls.Count > 0 Then
                t_dangqan.Text = CInt(t_dangqan.Text - 1)
                st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lays out buttons left to right with jx_w gaps, starting a new row jx_h lower once rowmax
    ''' buttons fill one; rowmax is worked out as in putbuton_one.
    ''' </summary>
    Public Sub putbuton(ByVal panl As Panel, ByVal buton As List(Of Button), ByVal bt_w As Int16, ByVal bt_h As Int16, ByVal jx_w As Int16, ByVal jx_h As Int16)
        Dim t_left As Int16 = 0
        Dim t_top As Int16 = 0
        Dim colcount As Int16 = 0
        Dim rowmax As Int16 = 0
        rowmax = panl.Width / (bt_w + jx_w * 2)
        For i As Int16 = 0 To buton.Count - 1
            panl.Controls.Add(buton(i))
            ' t_left is 0 only before the first button is placed; that button gets Left 0 and
            ' keeps whatever Top it already had.
            If t_left > 0 Then
                ' colcount counts the buttons in the current row. When it reaches rowmax, this
                ' button opens a new row at Left 0 and becomes that row's first entry, so colcount
                ' restarts at 1.
                If colcount = rowmax Then
                    t_top = t_top + buton(i).Height + jx_h
                    buton(i).Top = t_top
                    colcount = 1
                    buton(i).Left = 0
                    t_left = buton(i).Width + jx_w
                Else
                    buton(i).Top = t_top
                    buton(i).Left = t_left
                    t_left = t_left + buton(i).Width + jx_w
                    colcount = colcount + 1
                End If
            Else
                buton(i).Left = t_left
                t_left = t_left + buton(i).Width + jx_w
                colcount = colcount + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Places one button by its position in panl.Controls. There are rowmax buttons per row, rowmax =
    ''' width / (bt_w + 2 * jx_w), and each slot is bt_w + jx_w wide and bt_h + jx_h high. For Panel3
    ''' (352 wide, 32x23 buttons, gaps 1 and 2), rowmax = 352 / 34 ≈ 10.35, which rounds to 10. The
    ''' button at index 23 then goes in row 2, column 3, at Left 99, Top 50. A panel narrower than one
    ''' slot gives rowmax = 0, and colcount \ rowmax then throws.
    ''' </summary>
    Public Sub putbuton_one(ByVal panl As Panel, ByVal buton As Button, ByVal bt_w As Int16, ByVal bt_h As Int16, ByVal jx_w As Int16, ByVal jx_h As Int16)
        Dim w_top As Int16 = 0
        Dim xleft As Int16 = 0
        Dim colcount As Int16 = 0
        Dim rowmax As Int16 = 0
        Dim rownum As Int16 = 0
        ' The slot comes from how many controls the panel already holds, so the panel must contain
        ' only these buttons, added in order; the first loader of each test clears Panel3 for that
        ' reason.
        colcount = panl.Controls.Count
        rowmax = panl.Width / (bt_w + jx_w * 2) 'panL可放置的按钮数
        xleft = colcount * bt_w + colcount * jx_w
        ' xleft is 0 only for the first control, which is put at Left 0 without setting Top.
        If xleft > 0 Then
            If colcount >= rowmax Then
                ' Integer division gives the row, and the column is the remainder colcount -
                ' rownum * rowmax.
                rownum = colcount \ rowmax
                buton.Left = (colcount - rownum * rowmax) * bt_w + (colcount - rownum * rowmax) * jx_w
                buton.Top = rownum * bt_h + jx_h * rownum
            Else
                buton.Top = w_top
                buton.Left = xleft
            End If
        Else
            buton.Left = xleft
        End If
        panl.Controls.Add(buton)
    End Sub
    ''' <summary>
    ''' Runs a statement that returns no rows. On success the result is the affected row count and
    ''' on failure the exception message string, so a caller must check the type of what comes back.
    ''' </summary>
    Public Function runsql(ByVal str As String) As Object
        Dim sqm As New SQLiteCommand(str, conn)
        sqm.CommandText = str
        Try
            Return sqm.ExecuteNonQuery
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' A failed query shows its error and returns an empty table; the question loaders then draw
    ''' nothing from it.
    ''' </summary>
    Public Function runsqltb(ByVal str As String) As DataTable
        Dim adp As New SQLiteDataAdapter(str, conn)
        Dim ds As New DataSet
        Try
            ' The filled table takes the name People; the query text decides its columns.
            adp.Fill(ds, "People")
            Return ds.Tables(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return New DataTable
        End Try

    End Function
    ''' <summary>
    ''' Returns the first column of the first row from ExecuteScalar, or the error message string if
    ''' the command fails.
    ''' </summary>
    Public Function runsql2(ByVal str As String) As Object
        Dim sqm As New SQLiteCommand(str, conn)
        sqm.CommandText = str
        Try
            Return sqm.ExecuteScalar
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Shows the Pic column of the first returned row, stretched to PictureBox1. An empty result
    ''' makes Rows(0) throw; that error, like a decode error, is shown in a message box.
    ''' </summary>
    Public Sub showphoto(ByVal sql As String)
        Dim tb As DataTable = runsqltb(sql)
        Dim pic2 As Bitmap
        Try
            pic2 = BytesToBitmap(tb.Rows(0).Item("Pic"))
            With PictureBox1
                .Image = pic2
                .SizeMode = PictureBoxSizeMode.StretchImage
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '将Bitmap转为二进制数组
    Public Shared Function BitmapToBytes(ByVal Bitmap As Bitmap) As Byte()
        Dim m As MemoryStream = Nothing
        Try
            m = New System.IO.MemoryStream
            ' Encodes as JPEG, so the bytes are a JPEG image whatever format the bitmap was loaded
            ' from.
            Bitmap.Save(m, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim _data() As Byte = m.ToArray()
            Return _data
        Catch ex As ArgumentNullException
            Throw ex
        Finally
            ' Runs on success too; ToArray has already copied the bytes out of the stream.
            m.Close()
        End Try
    End Function



    ''' <summary>
    ''' 将二进制数组转为Bitmap
    ''' </summary>
    ''' <param name="Bytes">二进制数组</param>
    ''' <returns>Bitmap</returns>
    Public Shared Function BytesToBitmap(ByVal Bytes() As Byte) As Bitmap
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream(Bytes)
            ' GDI+ needs the source stream open for as long as a bitmap made from it lives. The
            ' decoded image is therefore copied into a new Bitmap and the copy returned; Using
            ' disposes the decoded one and Finally closes the stream.
            Using decoded As New Bitmap(m)
                Dim _bmp As Bitmap = New Bitmap(decoded)
                Return _bmp
            End Using
        Catch ex As ArgumentNullException
            Throw ex
        Catch ex As ArgumentException
            Throw ex
        Finally
            m.Close()
        End Try
    End Function
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        conn.Close()
    End Sub
    ''' <summary>
    ''' Loads the assembly at DLLName, creates the named type with its parameterless constructor,
    ''' and calls its public method FunctionName with one empty-string argument. Only the call
    ''' itself is guarded: a failed call or a missing method returns an empty string, while a failed
    ''' load or type lookup throws to the caller.
    ''' </summary>
    Public Function DynamicCall(ByVal DLLName As String, _
ByVal SpaceClass As Object, _
ByVal FunctionName As String) As Object

        '动态读取一个DLL

        Dim DLL As Reflection.Assembly = Reflection.Assembly.LoadFrom(DLLName)

        '反射类

        Dim aType As Type = DLL.GetType(SpaceClass)

        '动态创建对象

        Dim aIns As Object = Activator.CreateInstance(aType)

        '动态找寻类中的函数

        Dim aMet As System.Reflection.MethodInfo = aType.GetMethod(FunctionName)

        Try

            '调用
            Return aMet.Invoke(aIns, New Object() {""})

        Catch ex As Exception

            Return ""

        End Try

    End Function
    ''' <summary>
    ''' Reverses a Base64-wrapped DES encryption. The key is the UTF-8 bytes of decryptKey, the IV
    ''' is Keys, and the bytes written through the decrypting CryptoStream collect in mStream. Any
    ''' failure, such as text that is not Base64, a key that is not eight bytes or bad padding,
    ''' returns the input string unchanged instead of throwing.
    ''' </summary>
    Public Shared Function DecryptDES(ByVal decryptString As String, ByVal decryptKey As String) As String
        Try
            Dim rgbKey() As Byte = System.Text.Encoding.UTF8.GetBytes(decryptKey)
            Dim rgbIV() As Byte = Keys
            Dim inputByteArray() As Byte = Convert.FromBase64String(decryptString)

            Dim dCSP As New System.Security.Cryptography.DESCryptoServiceProvider
            Dim mStream As New MemoryStream
            Dim cStream As New Security.Cryptography.CryptoStream(mStream, dCSP.CreateDecryptor(rgbKey, rgbIV), Security.Cryptography.CryptoStreamMode.Write)

            cStream.Write(inputByteArray, 0, inputByteArray.Length)
            ' Processes the last block and strips its padding; without it the final block would
            ' not reach mStream.
            cStream.FlushFinalBlock()

            Return System.Text.Encoding.UTF8.GetString(mStream.ToArray, 0, mStream.ToArray.Length)
        Catch
            Return decryptString
        End Try
    End Function
    ''' <summary>
    ''' Builds a hex string from two byte ranges the kernel returns. The first range is given by the
    ''' offset and length at bytes 4 and 8, then comes a dash, then the range given at bytes 12 and
    ''' 16. For example, bytes 0A FF in the first range and 01 in the second give 0AFF-01.
    ''' </summary>
    Public Function GetDeviceID() As String
        Dim returnval As Boolean
        Dim lenguid, offsetvendor, offsetdevice, filltocpy, lenvendor As Int32
        Dim outbuff As Byte()
        Dim idx As Int32
        Dim returnbytes As Int32
        Dim err As Int32
        Dim strbld As System.Text.StringBuilder
        ' Starts with 20 bytes, enough for the five 32-bit header fields read below; the first
        ' field tells the kernel the buffer size.
        ReDim outbuff(1 * 20 - 1)
        returnval = False
        lenguid = outbuff.Length
        ' get the current count of the object
        BitConverter.GetBytes(lenguid).CopyTo(outbuff, 0)
        returnbytes = 0
        ' Retries until the call succeeds. When the buffer is too small, the kernel reports the
        ' needed size in the first four bytes, and the buffer is regrown with that size written
        ' back before the next call. Any other error throws.
        While (False = returnval)
            returnval = KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, outbuff, lenguid, returnbytes)
            If (False = returnval) Then
                err = Marshal.GetLastWin32Error()
                Select Case (err)
                    Case ERROR_NOT_SUPPORTED
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", New Win32Exception(err))
                    Case ERROR_INSUFFICIENT_BUFFER
                        lenguid = BitConverter.ToInt32(outbuff, 0)
                        ' ReDim with upper bound lenguid gives lenguid + 1 bytes, at least the
                        ' size asked for.
                        ReDim outbuff(lenguid)
                        BitConverter.GetBytes(lenguid).CopyTo(outbuff, 0)
                    Case Else
                        Throw New Win32Exception(err, "Unexpected error")
                End Select
            Else
                Exit While
            End If
        End While
        offsetdevice = BitConverter.ToInt32(outbuff, 4)
        filltocpy = BitConverter.ToInt32(outbuff, 8)
        offsetvendor = BitConverter.ToInt32(outbuff, 12)
        lenvendor = BitConverter.ToInt32(outbuff, 16)
        strbld = New System.Text.StringBuilder

        For idx = offsetdevice To offsetdevice + filltocpy - 1
            ' Each byte becomes two upper-case hex digits, so 10 becomes 0A.
            strbld.Append((String.Format("{0:X2}", outbuff.GetValue(idx))))
        Next

        strbld.Append("-")
        For idx = offsetvendor To offsetvendor + lenvendor - 1
            strbld.Append((String.Format("{0:X2}", outbuff.GetValue(idx))))
        Next
        Return (strbld.ToString())


    End Function
    ''' <summary>
    ''' The check runs before the database opens: GetDeviceID is compared with the string DecryptDES
    ''' makes from the get_sn result of sysgdll.dll. When decryption fails, DecryptDES hands back
    ''' the raw get_sn value, which is then compared instead. A mismatch shows a message and closes
    ''' the form. Exceptions from GetDeviceID or from loading the DLL are not caught here.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If GetDeviceID <> DecryptDES(DynamicCall("\ResidentFlash2\YFAPP\sysgdll.dll", "sysgdll.sysgdll", "get_sn"), "CHANGEME") Then
            Try
                MessageBox.Show("软件未法注册！请与供应商联系！")
            Catch ex As Exception

            End Try
            Me.Close()
        End If
        ' The only place the connection is opened; runsqltb and the other query helpers rely on
        ' it.
        conn.Open()

    End Sub
    ''' <summary>
    ''' Steps forward one question. The upper limit matches the test size: 100 questions for testms
    ''' 2 and 50 for testms 4. Nothing happens when no test runs, and from question 50 in the testms
    ''' 4 test the position stays.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If testms = 2 Then
            Try
                If t_dangqan.Text < 100 And Panel3.Controls.Count > 0 Then
                    t_dangqan.Text = CInt(t_dangqan.Text + 1)
                    st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                End If
            Catch ex As Exception

            End Try
        ElseIf testms = 4 Then
            Try
                If t_dangqan.Text < 50 And Panel3.Controls.Count > 0 Then
                    t_dangqan.Text = CInt(t_dangqan.Text + 1)
                    st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Button4 answers C and Button3 answers D; st_click disables both for true/false questions.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        text_select("C", e)
    End Sub

    ''' <summary>
    ''' Toggles ismn and swaps the caption between the two mode names, so the caption follows ismn.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If Button7.Text = "考试模式" Then
            ismn = True
            Button7.Text = "模拟模式"
        Else
            ismn = False
            Button7.Text = "考试模式"
        End If
    End Sub


    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        test_st(2, e)
    End Sub
    ''' <summary>
    ''' Starts or ends a test on the button that called it. km 2 drives Button8 and the km1
    ''' questions, km 4 drives Button10 and the km4 questions, and km 1 does nothing. The button
    ''' caption holds the state: a click on the end caption grades the test, and a click on the
    ''' start caption starts one only when testms is 0.
    ''' </summary>
    Public Sub test_st(ByVal km As Int16, ByVal e As EventArgs)
        Select Case km
            Case 1
            Case 2
                If Button8.Text = "结束考试" Then
                    Button8.Text = "科一开始"
                    Button7.Enabled = True
                    Button8.Enabled = True
                    Button10.Enabled = True
                    inittestend(1)
                ElseIf Button8.Text = "科一开始" And testms = 0 Then
                    ' Every button is disabled while the paper is drawn. Afterwards only the
                    ' answer and navigation buttons and this test's own button come back, so
                    ' Button7 and the other test's button stay off until the test ends.
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button4.Enabled = False
                    Button5.Enabled = False
                    Button6.Enabled = False
                    Button7.Enabled = False
                    Button8.Enabled = False
                    Button10.Enabled = False
                    testms = 2
                    ' Must run before gettk: it resets the labels and timer and sets t_dangqan to
                    ' 1, which the code below uses to show the first question.
                    inittests()

                    st_bt.Text = "正在从数据库中随机出题。。。大约需要一分钟，请等待。。。"
                    Button8.Text = "正在出卷"
                    ' Fills tklist and Panel3 with 100 questions: 60 of class 1, then 40 of class
                    ' 3.
                    gettk("km1", 1)
                    Button8.Text = "结束考试"
                    Button8.Enabled = True
                    Button1.Enabled = True
                    Button2.Enabled = True
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True
                    Button6.Enabled = True
                    Try
                        ' t_dangqan is 1 here, so this shows the first question,
                        ' Panel3.Controls(0).
                        If t_dangqan.Text < 100 And Panel3.Controls.Count > 0 Then
                            t_dangqan.Text = CInt(t_dangqan.Text)

                            st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Case 4
                If Button10.Text = "结束考试" Then
                    Button10.Text = "科四开始"
                    Button7.Enabled = True
                    Button8.Enabled = True
                    Button10.Enabled = True
                    inittestend(4)
                ElseIf Button10.Text = "科四开始" And testms = 0 Then
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button4.Enabled = False
                    Button5.Enabled = False
                    Button6.Enabled = False
                    Button7.Enabled = False
                    Button8.Enabled = False
                    Button10.Enabled = False
                    testms = 4
                    inittests()

                    st_bt.Text = "正在从数据库中随机出题。。。大约需要一分钟，请等待!!!"
                    Button10.Text = "正在出卷"
                    ' Fills 50 questions: 20 of class 3, then 25 of class 1, then 5 of class 2.
                    gettk("km4", 3)
                    Button10.Text = "结束考试"
                    Button10.Enabled = True
                    Button1.Enabled = True
                    Button2.Enabled = True
                    Button3.Enabled = True
                    Button4.Enabled = True
                    Button5.Enabled = True
                    Button6.Enabled = True
                    Try
                        If t_dangqan.Text < 50 And Panel3.Controls.Count > 0 Then
                            t_dangqan.Text = CInt(t_dangqan.Text)
                            st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                        End If
                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Loads one question class for one subject from view_1 and hands the rows to a loader, which
    ''' calls gettk again for the next class. This gives the chains km1 1→3 and km4 3→1→2. The first
    ''' loader of each chain clears Panel3 and tklist and the others append, so a chain must start
    ''' with tx 1 for km1 and tx 3 for km4. For km1, any tx other than 1 loads class 3.
    ''' </summary>
    Public Sub gettk(ByVal km As String, ByVal tx As Int16)
        Dim tb As DataTable
        Select Case km
            Case "km1"
                If tx = 1 Then
                    tb = runsqltb("select * from view_1 where bz='" & km & "' and t_class='1'")
                    ShowMsg(tb)
                Else
                    tb = runsqltb("select * from view_1 where bz='" & km & "' and t_class='3'")
                    ShowMsg3(tb)
                End If

            Case "km4"
                If tx = 1 Then
                    tb = runsqltb("select * from view_1 where bz='" & km & "' and t_class='1'")
                    ShowMsgkm41(tb)
                ElseIf tx = 2 Then
                    tb = runsqltb("select * from view_1 where bz='" & km & "' and t_class='2'")
                    ShowMsgkm42(tb)
                ElseIf tx = 3 Then
                    tb = runsqltb("select * from view_1 where bz='" & km & "' and t_class='3'")
                    ShowMsgkm43(tb)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Takes 25 random class-1 rows, passes their bh values on in groups of five, then chains to
    ''' class 2. With fewer than 25 rows and a count that is not a multiple of five, the last group
    ''' reads past the index list and throws; a smaller multiple of five simply loads fewer
    ''' questions.
    ''' </summary>
    Public Sub ShowMsgkm41(ByVal tb As DataTable)
        Dim my_rand As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 25)
        Dim t_list As List(Of Int16)
        For i As Int16 = 0 To my_rand.Count - 1 Step 5
            t_list = New List(Of Int16)
            For j As Int16 = 0 To 4
                ' bh is held as Int16, so a value outside -32768..32767 throws on conversion.
                t_list.Add(tb.Rows(my_rand(i + j))("bh"))
            Next
            addtklist(t_list)
        Next
        gettk("km4", 2)
    End Sub
    ''' <summary>
    ''' Starts the km4 chain. It clears the buttons and tklist so the new buttons are numbered from
    ''' 1, loads 20 random class-3 rows, then chains to class 1.
    ''' </summary>
    Public Sub ShowMsgkm43(ByVal tb As DataTable)
        Panel3.Controls.Clear()
        tklist.Clear()
        Dim my_rand As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 20)
        Dim t_list As List(Of Int16)
        For i As Int16 = 0 To my_rand.Count - 1 Step 5
            t_list = New List(Of Int16)
            For j As Int16 = 0 To 4
                t_list.Add(tb.Rows(my_rand(i + j))("bh"))
            Next
            addtklist(t_list)
        Next
        gettk("km4", 1)
    End Sub
    ''' <summary>
    ''' Last link of the km4 chain: five random class-2 rows form one group, completing the
    ''' 50-question paper.
    ''' </summary>
    Public Sub ShowMsgkm42(ByVal tb As DataTable)
        Dim my_rand As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 5)
        Dim t_list As List(Of Int16)
        For i As Int16 = 0 To my_rand.Count - 1 Step 5
            t_list = New List(Of Int16)
            For j As Int16 = 0 To 4
                t_list.Add(tb.Rows(my_rand(i + j))("bh"))
            Next
            addtklist(t_list)
        Next
    End Sub
    ''' <summary>
    ''' Starts the km1 chain. It clears tklist and Panel3, which also removes the label inittests
    ''' added, then loads 60 random class-1 rows in twelve groups of five and chains to class 3.
    ''' </summary>
    Public Sub ShowMsg(ByVal tb As DataTable)
        Panel3.Controls.Clear()
        tklist.Clear()
        Dim my_rand As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 60)
        Dim t_list As List(Of Int16)
        For i As Int16 = 0 To my_rand.Count - 1 Step 5
            t_list = New List(Of Int16)
            For j As Int16 = 0 To 4
                t_list.Add(tb.Rows(my_rand(i + j))("bh"))
            Next
            addtklist(t_list)
        Next
        gettk("km1", 3)
    End Sub
    ''' <summary>
    ''' Ends the km1 chain with 40 random class-3 rows, in eight groups of five.
    ''' </summary>
    Public Sub ShowMsg3(ByVal tb As DataTable)
        Dim my_rand As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 40)
        Dim t_list As List(Of Int16)
        For i As Int16 = 0 To my_rand.Count - 1 Step 5
            t_list = New List(Of Int16)
            For j As Int16 = 0 To 4
                t_list.Add(tb.Rows(my_rand(i + j))("bh"))
            Next
            addtklist(t_list)
        Next
    End Sub
    ''' <summary>
    ''' Joins the numbers with commas, so 3, 17 and 42 give 3,17,42, and loads the matching rows
    ''' from k1 with an IN list. There is no ORDER BY, so within a group the rows come in whatever
    ''' order SQLite returns, not the order drawn.
    ''' </summary>
    Public Sub addtklist(ByVal bhlist As List(Of Int16))
        Dim tb As DataTable
        Dim bh As String = ""
        For j As Int16 = 0 To bhlist.Count - 1
            If j = bhlist.Count - 1 Then
                bh = bh & bhlist(j).ToString
            Else
                bh = bh & bhlist(j).ToString & ","
            End If
        Next
        tb = runsqltb("select * from k1 where bh in (" & bh & ")")
        addlist(tb)
    End Sub

    ''' <summary>
    ''' Turns each row into a tklist entry with every text column trimmed. Each entry gets a button
    ''' labelled with its 1-based position, wired to st_click and placed by putbuton_one with the
    ''' 32x23 size and 1 and 2 gaps that its summary works through.
    ''' </summary>
    Public Sub addlist(ByVal tb As DataTable)
        For y As Int16 = 0 To tb.Rows.Count - 1
            Dim tk As New k1
            tk.a_a = Trim(tb.Rows(y)("a_a").ToString)
            tk.a_b = Trim(tb.Rows(y)("a_b").ToString)
            tk.a_c = Trim(tb.Rows(y)("a_c").ToString)
            tk.a_d = Trim(tb.Rows(y)("a_d").ToString)
            tk.answer = Trim(tb.Rows(y)("answer").ToString)
            tk.b1 = Trim(tb.Rows(y)("b1").ToString)
            tk.b2 = Trim(tb.Rows(y)("b2").ToString)
            tk.b3 = Trim(tb.Rows(y)("b3").ToString)
            tk.bh = Trim(tb.Rows(y)("bh").ToString)
            tk.bt = Trim(tb.Rows(y)("bt").ToString)
            tk.bz = Trim(tb.Rows(y)("bz").ToString)
            tk.isend = Trim(tb.Rows(y)("isend").ToString)
            tk.phototype = Trim(tb.Rows(y)("phototype").ToString)

            ' The pic column is assigned inside a Try, so a value the field cannot take leaves it
            ' at its default instead of stopping the load.
            Try
                tk.pic = tb.Rows(y)("pic")
            Catch ex As Exception
            End Try
            tk.pic2 = Trim(tb.Rows(y)("pic2").ToString)
            tk.t_class = Trim(tb.Rows(y)("t_class").ToString)
            tk.tlong = Trim(tb.Rows(y)("tlong").ToString)
            ' km4daan turns a class-2 flag string such as 1010 into letters (AC), the same sorted
            ' form text_select stores in b2, so the two can be compared.
            If tk.t_class = 2 Then
                tk.answer = km4daan(tk.answer)
            End If
            tklist.Add(tk)
            Dim bus As New Button
            ' st_click reads this label back to find the question, so it must stay equal to the
            ' item's index plus one.
            bus.Text = tklist.Count
            bus.Height = 23
            bus.Width = 32
            AddHandler bus.Click, AddressOf st_click
            putbuton_one(Panel3, bus, 32, 23, 1, 2)
        Next
    End Sub

    ''' <summary>
    ''' Maps the first four characters to the letters A to D, keeping each position whose character
    ''' equals 1, so 1010 gives AC and 0000 gives an empty string. The characters are compared as
    ''' numbers, so the input needs at least four numeric characters; a shorter string makes
    ''' Substring throw.
    ''' </summary>
    Public Function km4daan(ByVal dan As String) As String
        Dim dandan(3) As String
        Dim danstr As String = ""
        dandan(0) = dan.Substring(0, 1)
        dandan(1) = dan.Substring(1, 1)
        dandan(2) = dan.Substring(2, 1)
        dandan(3) = dan.Substring(3, 1)
        For i As Int16 = 0 To dandan.Length - 1
            If dandan(i) = 1 Then
                Select Case i
                    Case 0
                        danstr = danstr & "A"
                    Case 1
                        danstr = danstr & "B"
                    Case 2
                        danstr = danstr & "C"
                    Case 3
                        danstr = danstr & "D"
                End Select
            End If
        Next
        Return danstr
    End Function

    ''' <summary>
    ''' Returns r_c distinct row indices from r_min to r_max; a 100-row table gives r_max 99,
    ''' values 0..99. A repeated value is drawn again, so the list holds fewer than r_c entries
    ''' only when the range has fewer than r_c values. Callers read the result in groups of five.
    ''' </summary>
    Public Function getrand(ByVal r_min As Int16, ByVal r_max As Int16, ByVal r_c As Int16) As List(Of Int16) '产生
        Dim rand As New Random()
        Dim r_list As New List(Of Int16) '存储已经产生的数
        Dim maxn As Int16 = r_max
        Dim idx As Int16 = 0
        Dim isin As Boolean = False
        ' Count never exceeds the size of the range, maxn - r_min + 1, so the loop also stops once
        ' every value is drawn. When r_max is below r_min, as for an empty table, it does not run
        ' and returns an empty list.
        Do While r_list.Count <= maxn - r_min
            ' Random.Next excludes its upper bound, so maxn + 1 is passed to include r_max.
            idx = rand.Next(r_min, maxn + 1)
            ' Linear scan for a repeat; a repeated draw is dropped and isin is reset for the next
            ' try.
            For j As Int16 = 0 To r_list.Count - 1
                If idx = r_list.Item(j) Then
                    isin = True
                End If
            Next
            If Not isin Then '不重复
                r_list.Add(idx)
            Else

                isin = False

            End If
            If r_list.Count = r_c Then
                Exit Do
            End If
        Loop
        Return r_list
    End Function
    ''' <summary>
    ''' Resets the display before gettk runs: it clears the shown and correct answers, sets the
    ''' timer count and the score label, and puts t_dangqan on question 1.
    ''' </summary>
    Sub inittests()
        Button5.Focus()
        Dim t_st As New Label
        t_st.Font = New Font("", 14, FontStyle.Bold)
        ' The first loader clears Panel3 and removes this label again, so it does not shift the
        ' button indices.
        Panel3.Controls.Add(t_st)
        t_yida.Text = ""
        t_daan.Text = ""
        If testms = 1 Or testms = 2 Then
            ' 44 for the km1 test and 29 for the km4 test; newtime_Tick counts it down.
            testtimelog = 44
        Else
            testtimelog = 29
        End If
        newtime.Enabled = True
        Label8.Text = "100分"
        t_dangqan.Text = 1
    End Sub
    ''' <summary>
    ''' Ends a test: restores the placeholder texts and default picture, sets testms to 0 and
    ''' testend to True, stops the timer and grades. With testms at 0, st_click then also shows each
    ''' question's correct answer, so the paper can be reviewed.
    ''' </summary>
    Sub inittestend(ByVal km As Int16)
        st_bt.Text = "标题栏显示题目"
        st_t1.Text = "答案A"
        st_t2.Text = "答案B"
        st_t3.Text = "答案C"
        st_t4.Text = "答案D"
        showphoto(apppath & "\kmone1.jpg", 2)
        testms = 0
        testend = True
        newtime.Enabled = False
        sumtest(km)
        Label7.Text = "45分钟"
    End Sub
    ''' <summary>
    ''' Counts answers whose stored choice equals the correct answer. A wrong non-empty choice turns
    ''' its button blue, while correct ones keep the red they got when answered. km 1 gives one
    ''' point each over 100 questions; km 4 gives two each, so 45 right out of 50 shows 90.
    ''' </summary>
    Sub sumtest(ByVal km As Int16)
        Dim fen As Int16 = 0
        For i As Int16 = 0 To tklist.Count - 1
            If tklist(i).b2 = tklist(i).answer Then
                fen = fen + 1
            ElseIf tklist(i).b2 <> tklist(i).answer And tklist(i).b2 <> "" Then
                CType(Panel3.Controls(i), Button).BackColor = Color.Blue
            End If
        Next
        If km = 1 Then
            Label8.Text = fen.ToString & "分"
        ElseIf km = 4 Then
            Label8.Text = fen * 2 & "分"
        End If
    End Sub
    ''' <summary>
    ''' Shows a question picture in one of three ways. ptype 0 decodes the bytes in pd into
    ''' PictureBox1, ptype 1 shows the file src in an ImageCtrl inside Panel5, and ptype 2 loads the
    ''' file src into PictureBox1. Panel4 is made visible with PictureBox1 and Panel5 with
    ''' ImageCtrl.
    ''' </summary>
    Public Sub showphoto(ByVal src As String, ByVal ptype As Int16, Optional ByVal pd() As Byte = Nothing)
        ' The previous image is kept so it can be disposed once it has been replaced.
        Dim old As Image = PictureBox1.Image
        ' Disposes the previous ImageCtrl before Clear, which only detaches controls.
        If Panel5.Controls.Count > 0 Then Panel5.Controls(0).Dispose()
        If ptype = 0 Then
            Panel5.Controls.Clear()
            Panel4.Visible = True
            Panel5.Visible = False
            PictureBox1.Visible = True


            Try
                With PictureBox1
                    .Image = BytesToBitmap(pd)
                    .SizeMode = PictureBoxSizeMode.StretchImage
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try


        ElseIf ptype = 1 Then
            Panel5.Controls.Clear()
            Dim icm As New ImageCtrl.ImageCtrl()
            icm.TimeInterval = 100
            Panel5.Controls.Add(icm)
            Panel4.Visible = False
            Panel5.Visible = True

            icm.Items.Clear()
            Dim item1 As New ImageCtrl.ImageCtrlItem()
            item1.ImageFile = src
            icm.Items.Add(item1)
            icm.SelectIndex = 0
        ElseIf ptype = 2 Then

            Panel5.Controls.Clear()
            Panel4.Visible = True
            Panel5.Visible = False
            PictureBox1.Visible = True
            PictureBox1.Image = New Bitmap(src.Replace("\", Path.DirectorySeparatorChar))
        End If
        ' Disposes the old image only when it was replaced. For ptype 1, or when decoding failed,
        ' PictureBox1.Image is still the old image and must stay alive.
        If old IsNot Nothing And old IsNot PictureBox1.Image Then old.Dispose()
    End Sub

    ''' <summary>
    ''' Shows testtimelog and then decrements it, so from 44 the label runs 44 down to 1. After
    ''' that, each tick during a test shows a message until the test is ended by hand; nothing here
    ''' ends the test.
    ''' </summary>
    Private Sub newtime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newtime.Tick
        If testtimelog > 0 Then
            Label7.Text = testtimelog.ToString & "分钟"
            testtimelog = testtimelog - 1
            Dim fen As Int16 = 0
            For i As Int16 = 0 To tklist.Count - 1
                If tklist(i).b2 <> "" Then
                    If testms = 1 Or testms = 2 Then
                        fen = fen + 1
                    Else
                        fen = fen + 2
                    End If

                End If
            Next
        Else
            If testms = 2 Or testms = 4 Then
                MessageBox.Show("时间到！请选结束测试，重新开始")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the question for a clicked button, and is also called by the navigation code with a
    ''' button taken from Panel3. The button label gives k, the 1-based number, and tklist(k - 1)
    ''' supplies text, options and picture. Class 3 shows two options and disables the C and D
    ''' buttons; other classes show four.
    ''' </summary>
    Private Sub st_click(ByVal sender As Object, ByVal e As System.EventArgs)
        t_yida.Text = ""
        t_daan.Text = ""
        Dim k As Int16 = CInt(CType(sender, Button).Text) '得到结M数字
        If tklist(k - 1).t_class = 1 Then
            st_bt.Text = "第" & k.ToString & "题(单选题):" & tklist(k - 1).bt
            st_t1.Text = "A:" & tklist(k - 1).a_a
            st_t2.Text = "B:" & tklist(k - 1).a_b
            st_t3.Text = "C:" & tklist(k - 1).a_c
            st_t4.Text = "D:" & tklist(k - 1).a_d
            Button3.Enabled = True
            Button4.Enabled = True

        ElseIf tklist(k - 1).t_class = 3 Then
            st_bt.Text = "第" & k.ToString & "题(判断题):" & tklist(k - 1).bt
            st_t1.Text = "A: 对"
            st_t2.Text = "B: 错"
            Button3.Enabled = False
            Button4.Enabled = False
            st_t3.Text = ""
            st_t4.Text = ""
        Else
            st_bt.Text = "第" & k.ToString & "题(多选题):" & tklist(k - 1).bt
            st_t1.Text = "A:" & tklist(k - 1).a_a
            st_t2.Text = "B:" & tklist(k - 1).a_b
            st_t3.Text = "C:" & tklist(k - 1).a_c
            st_t4.Text = "D:" & tklist(k - 1).a_d
            Button3.Enabled = True
            Button4.Enabled = True
        End If
        ' phototype 1 uses the bytes in pic and falls back to kmone2.jpg if they cannot be
        ' decoded. phototype 2 shows a file under img through ImageCtrl, with errors ignored. Any
        ' other value shows kmone2.jpg.
        If tklist(k - 1).phototype = 1 Then
            Try

                Dim cs As Byte() = tklist(k - 1).pic
                showphoto("", 0, cs)
            Catch ex As Exception
                showphoto(apppath & "\kmone2.jpg", 2)
            End Try

        Else
            If tklist(k - 1).phototype = 2 Then
                Try
                    showphoto(apppath & "\img\" & tklist(k - 1).pic2, 1)
                Catch ex As Exception
                End Try
            Else
                showphoto(apppath & "\kmone2.jpg", 2)
            End If
        End If
        ' During a test only the chosen options are lit. With no test running, the correct answer
        ' is also written to t_daan, and after a finished test clshow marks it in red.
        Select Case testms
            Case 2
                t_yida.Text = tklist(k - 1).b2
                clshow(tklist(k - 1).answer, tklist(k - 1).b2)
            Case 0
                t_yida.Text = tklist(k - 1).b2
                t_daan.Text = tklist(k - 1).answer
                If testend Then
                    clshow(tklist(k - 1).answer, tklist(k - 1).b2)
                End If
            Case 4
                t_yida.Text = tklist(k - 1).b2
                clshow(tklist(k - 1).answer, tklist(k - 1).b2)
        End Select
        ' Keeps t_dangqan on the shown question; Button5, Button6 and text_select use it as the
        ' current position.
        t_dangqan.Text = k
        If testms <> 0 And tklist(k - 1).b2 = "" Then
        End If

    End Sub
    ''' <summary>
    ''' Colours the four option labels: all black first, then white for each letter in yd, the
    ''' choice, with 对 and 错 mapped to the first two labels. Only when testms is 0 and the choice is
    ''' wrong are the options of dangan, the correct answer, turned red, overriding white. Answer AB
    ''' with choice AC leaves A and B red and C white.
    ''' </summary>
    Sub clshow(ByVal dangan As String, ByVal yd As String)


        st_t1.ForeColor = Color.Black
        st_t2.ForeColor = Color.Black
        st_t3.ForeColor = Color.Black
        st_t4.ForeColor = Color.Black
        Select Case yd
            Case "A"
                st_t1.ForeColor = Color.White
            Case "B"
                st_t2.ForeColor = Color.White
            Case "C"
                st_t3.ForeColor = Color.White
            Case "D"
                st_t4.ForeColor = Color.White
            Case "对"
                st_t1.ForeColor = Color.White
            Case "错"
                st_t2.ForeColor = Color.White
            ' A multi-letter choice such as AC lights each of its letters; an empty choice lights
            ' none.
            Case Else
                If yd <> "" Then
                    For k As Int16 = 1 To yd.Length
                        Dim st As String = yd.Substring(k - 1, 1)
                        Select Case st
                            Case "A"
                                st_t1.ForeColor = Color.White
                            Case "B"
                                st_t2.ForeColor = Color.White
                            Case "C"
                                st_t3.ForeColor = Color.White
                            Case "D"
                                st_t4.ForeColor = Color.White
                        End Select
                    Next
                End If
        End Select

        If testms = 0 Then

            If dangan <> yd Then
                Select Case dangan
                    Case "A"
                        st_t1.ForeColor = Color.Red
                    Case "B"
                        st_t2.ForeColor = Color.Red
                    Case "C"
                        st_t3.ForeColor = Color.Red
                    Case "D"
                        st_t4.ForeColor = Color.Red
                    Case "对"
                        st_t1.ForeColor = Color.Red
                    Case "错"
                        st_t2.ForeColor = Color.Red
                    Case Else
                        For i1 As Int16 = 1 To dangan.Length
                            Dim st As String = dangan.Substring(i1 - 1, 1)
                            Select Case st
                                Case "A"
                                    st_t1.ForeColor = Color.Red
                                Case "B"
                                    st_t2.ForeColor = Color.Red
                                Case "C"
                                    st_t3.ForeColor = Color.Red
                                Case "D"
                                    st_t4.ForeColor = Color.Red
                            End Select
                        Next
                End Select
            End If
        End If


    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        text_select("D", e) '选择D
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        text_select("A", e) '选择A
    End Sub
    ''' <summary>
    ''' Records choice s for the current question while a test runs. Class 1 stores the letter, and
    ''' class 3 stores 对 for A and 错 for any other letter. Class 2 adds the letter to t_yida, kept
    ''' sorted and without repeats, so letters build up and clicking again does not remove one.
    ''' Without ismn, classes 1 and 3 move on; with ismn the answer shows and a sound plays, for
    ''' class 2 only once the full set matches.
    ''' </summary>
    Sub text_select(ByVal s As String, ByVal e As EventArgs)

        If testms <> 0 Then
            If t_dangqan.Text <> "0" Then
                ' Remembers the question number before any move, for the colouring step at the
                ' end.
                Dim dq As String = t_dangqan.Text
                If tklist(t_dangqan.Text - 1).t_class = 1 Then
                    tklist(t_dangqan.Text - 1).b2 = s
                    t_yida.Text = s
                    If ismn Then
                        t_daan.Text = tklist(t_dangqan.Text - 1).answer
                        isdan(t_dangqan.Text - 1)
                    Else
                        Try
                            ' Moves on to the next question; an index past the last button throws
                            ' inside the Try and is swallowed.
                            If t_dangqan.Text < 100 And Panel3.Controls.Count > 0 Then
                                t_dangqan.Text = CInt(t_dangqan.Text + 1)
                                st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                    pustbu(s, 1)
                ElseIf tklist(t_dangqan.Text - 1).t_class = 2 Then
                    If t_yida.Text.IndexOf(s) = -1 Then
                        t_yida.Text = t_yida.Text & s
                    End If

                    ' ouderstr rebuilds the choice in A to D order, so clicking C then A stores
                    ' AC, the letter order km4daan gives the answer.
                    t_yida.Text = ouderstr(t_yida.Text)
                    tklist(t_dangqan.Text - 1).b2 = ouderstr(t_yida.Text)
                    pustbu(s, 2)
                    If ismn Then
                        If tklist(t_dangqan.Text - 1).t_class = 2 Then
                            If tklist(t_dangqan.Text - 1).answer = tklist(t_dangqan.Text - 1).b2 Then
                                isdan(t_dangqan.Text - 1)
                                t_daan.Text = tklist(t_dangqan.Text - 1).answer
                            End If
                        Else '如果是多选判断完成的话，显示答案
                            t_daan.Text = tklist(t_dangqan.Text - 1).answer
                            isdan(t_dangqan.Text - 1)
                        End If
                    End If
                ElseIf tklist(t_dangqan.Text - 1).t_class = 3 Then
                    Dim st As String
                    st = IIf(s = "A", "对", "错")
                    tklist(t_dangqan.Text - 1).b2 = st
                    t_yida.Text = st
                    If ismn Then
                        t_daan.Text = tklist(t_dangqan.Text - 1).answer
                        isdan(t_dangqan.Text - 1)
                    Else
                        Try
                            If t_dangqan.Text < 100 And Panel3.Controls.Count > 0 Then
                                t_dangqan.Text = CInt(t_dangqan.Text + 1)
                                st_click(CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button), e)
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    pustbu(s, 3)
                End If
                ' Red marks an answered question. Outside simulation mode a single-choice or
                ' true/false answer before the last question has moved t_dangqan on from dq, so
                ' the answered button is then at t_dangqan - 2. When no move happened (a
                ' multi-choice answer or the last question) it is at t_dangqan - 1.
                If Not ismn Then
                    If t_dangqan.Text = dq Then
                        CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button).BackColor = Color.Red
                    Else
                        CType(Panel3.Controls(CInt(t_dangqan.Text - 2)), Button).BackColor = Color.Red
                    End If
                Else
                    CType(Panel3.Controls(CInt(t_dangqan.Text - 1)), Button).BackColor = Color.Red
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Plays ok.wav when the stored choice at index i equals the answer, otherwise Error.wav.
    ''' </summary>
    Sub isdan(ByVal i As Int16)
        If tklist(i).b2 = tklist(i).answer Then
            newsound.playwav(apppath & "\ok.wav", 0)
        Else
            newsound.playwav(apppath & "\Error.wav", 0)
        End If
    End Sub
    ''' <summary>
    ''' Acts only for class 2: it appends the letter to t_yida if missing and stores the sorted set.
    ''' text_select has already done both, so the repeat changes nothing.
    ''' </summary>
    Sub pustbu(ByVal da As String, ByVal tclas As Int16)
        If tclas = 1 Then
        ElseIf tclas = 2 Then
            If t_yida.Text.IndexOf(da) = -1 Then
                t_yida.Text = t_yida.Text & da
            End If
            tklist(t_dangqan.Text - 1).b2 = ouderstr(t_yida.Text)
        ElseIf tclas = 3 Then
        End If

    End Sub

    ''' <summary>
    ''' Builds the result from t_yida.Text rather than ss, keeping each of A, B, C and D once and in
    ''' that order, so CAC gives AC.
    ''' </summary>
    Public Function ouderstr(ByVal ss As String) As String
        Dim str As String = ""
        If t_yida.Text.IndexOf("A") <> -1 Then
            str = str & "A"
        End If
        If t_yida.Text.IndexOf("B") <> -1 Then
            str = str & "B"
        End If
        If t_yida.Text.IndexOf("C") <> -1 Then
            str = str & "C"
        End If
        If t_yida.Text.IndexOf("D") <> -1 Then
            str = str & "D"
        End If
        Return str
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        text_select("B", e)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        test_st(4, e)
    End Sub

    Private Sub t_dangqan_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles t_dangqan.ParentChanged

    End Sub

    Private Sub Panel5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel5.GotFocus


    End Sub

    Private Sub st_bt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st_bt.TextChanged

    End Sub

    Private Sub Label13_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label13.ParentChanged

    End Sub

    Private Sub t_yida_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles t_yida.ParentChanged

    End Sub

    Private Sub Label11_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.ParentChanged

    End Sub

    Private Sub t_daan_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles t_daan.ParentChanged

    End Sub

    Private Sub Panel3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.GotFocus


    End Sub

    Private Sub Panel2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.GotFocus

    End Sub

    Private Sub Label9_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.ParentChanged

    End Sub

    Private Sub Label8_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.ParentChanged

    End Sub

    Private Sub Label7_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.ParentChanged

    End Sub

    Private Sub Label6_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.ParentChanged

    End Sub

    Private Sub st_t4_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles st_t4.ParentChanged

    End Sub

    Private Sub st_t3_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles st_t3.ParentChanged

    End Sub

    Private Sub st_t2_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles st_t2.ParentChanged

    End Sub

    Private Sub st_t1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles st_t1.ParentChanged

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub


    Private Sub Panel4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel4.GotFocus
    End Sub
End Class
