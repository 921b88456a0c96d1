' Runs timed theory exams for subjects one and four on a Windows CE device, using a
' password-protected SQLite question bank kept beside the executable. On load, the form compares
' the hardware ID from GetDeviceID with a value returned by an external assembly, and then opens
' the shared connection. A start button draws random question numbers per question type with
' getrand, loads the matching rows into tklist through addtklist and addlist, and adds one
' numbered button per question to Panel3. Clicking a numbered button runs st_click, which shows
' that question. The answer buttons route through text_select, which stores the choice on the
' tklist entry. Ending the test calls sumtest to score it. The state shared across all of this is
' testms, tklist, the t_dangqan text box holding the 1-based current question number, and the rule
' that Panel3 button i belongs to tklist entry i.
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports ImageCtrl
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Security.Cryptography
Public Class Form2
    ''' <summary>
    ''' Directory of the running assembly; the database, sounds and images are all resolved relative
    ''' to it.
    ''' </summary>
    Dim apppath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    ''' <summary>
    ''' One connection shared by runsql, runsqltb and runsql2; Form1_Load opens it and Form1_Closing
    ''' closes it, so no query helper works before Load has run.
    ''' </summary>
    Dim conn As New SQLite.SQLiteConnection("Data Source=" & apppath & "\tk;Version=3;Password=YOUR_DB_PASSWORD")
    ''' <summary>
    ''' The current paper in display order: entry i is shown by the Panel3 button whose text is i +
    ''' 1, and ShowMsg or ShowMsgkm43 empties it at the start of each paper.
    ''' </summary>
    Dim tklist As New List(Of k1)
    Dim testms As Int16 = 0 '0是正常测试，2c测试，4课四
    ''' <summary>
    ''' When True, text_select shows the correct answer and plays a sound after each choice instead
    ''' of jumping to the next question; Button7 toggles it, and it is disabled while a test runs.
    ''' </summary>
    Dim ismn As Boolean = False
    ''' <summary>
    ''' Set by inittestend and not cleared anywhere in this form, so after the first test, reviewing
    ''' in mode 0 also colours the options through clshow.
    ''' </summary>
    Dim testend As Boolean = False
    ''' <summary>
    ''' Remaining count shown by newtime_Tick; inittests sets it from testms and each tick lowers it
    ''' by one.
    ''' </summary>
    Dim testtimelog As Int16 = 0
    Dim newsound As New Sound
    ''' <summary>
    ''' Entry point that runs the form's default instance as the application's main window.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(Form2)
    End Sub

#Region "定义gps解－4个函数"

    'http://www.pocketpc.com.tr/forum/index.php?showtopic=42314
    'http://www.pocketpcdn.com/articles/DeviceID.html
    <DllImport("CoreDll.dll", SetLastError:=True)> _
    Public Shared Function KernelIoControl(ByVal dwIoControlCode As Int32, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Int32, ByVal lpOutBuf As Byte(), ByVal nOutBufSize As Int32, ByRef lpBytesReturned As Int32) As Boolean
    End Function
    Const METHOD_BUFFERED As Integer = &H0

    Const FILE_ANY_ACCESS As Integer = &H0

    Const FILE_DEVICE_HAL As Integer = &H101

    Const ERROR_NOT_SUPPORTED As Integer = 50

    Const ERROR_INSUFFICIENT_BUFFER As Integer = 122

    Const IOCTL_HAL_GET_DEVICEID As Integer = 16842836 ''(CTL_CODE(FILE_DEVICE_HAL,21,METHOD_BUFFER,FILE_ANY_ACCESS)
    ''' <summary>
    ''' Loads the assembly at DLLName, creates the type named by SpaceClass with its parameterless
    ''' constructor, and invokes FunctionName with one empty-string argument. Only the invoke is
    ''' guarded, so a missing file or type raises an exception to the caller, while a failing method
    ''' yields "".
    ''' </summary>
    Public Function DynamicCall(ByVal DLLName As String, ByVal SpaceClass As Object, ByVal FunctionName As String)
        ' 动态装载DLL
        Dim dynamicClassLibrary As System.Reflection.Assembly
        Dim methodinfo As System.Reflection.MethodInfo
        Dim classType As System.Type
        Dim classObject As Object

        dynamicClassLibrary = System.Reflection.Assembly.LoadFrom(DLLName)

        ' 创建DLL中指定的Namespace的类
        classType = dynamicClassLibrary.GetType(SpaceClass)
        classObject = System.Activator.CreateInstance(classType)

        ' 创建函数实现
        methodinfo = classType.GetMethod(FunctionName)

        ' 调用, 返回结果接收
        Dim temp
        Try
            ' The argument array holds exactly one element, so the target method must take a
            ' single parameter or Invoke throws and the result becomes "".
            temp = methodinfo.Invoke(classObject, New Object() {""})
        Catch ex As Exception
            temp = ""
        End Try

        Return temp
    End Function
    ''' <summary>
    ''' Initialisation vector that DecryptDES passes to the DES decryptor.
    ''' </summary>
    Private Shared Keys() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    ''' <summary>
    ''' Base64-decodes decryptString and DES-decrypts it with the UTF-8 bytes of decryptKey,
    ''' returning the plaintext as UTF-8. DES needs an 8-byte key, so a key of another byte length
    ''' fails, and like any bad input or padding that failure returns decryptString unchanged.
    ''' </summary>
    Public Shared Function DecryptDES(ByVal decryptString As String, ByVal decryptKey As String) As String
        Try
            Dim rgbKey As Byte() = Encoding.UTF8.GetBytes(decryptKey)
            Dim rgbIV As Byte() = Keys
            Dim inputByteArray As Byte() = Convert.FromBase64String(decryptString)

            Dim dCSP As New DESCryptoServiceProvider()
            Dim mStream As New MemoryStream()
            Dim cStream As New CryptoStream(mStream, dCSP.CreateDecryptor(rgbKey, rgbIV), CryptoStreamMode.Write)
            cStream.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock processes the last block and removes padding; without it, the final
            ' bytes of plaintext would be missing from mStream.
            cStream.FlushFinalBlock()

            Return Encoding.UTF8.GetString(mStream.ToArray(), 0, mStream.ToArray().Length)
        Catch
            Return decryptString
        End Try
    End Function
    ''' <summary>
    ''' 获取设备硬件ID
    ''' </summary>
    Function GetDeviceID() As String


        ' The first four bytes of the output buffer carry its own size, which the HAL call reads
        ' as the size field of the returned structure. The call writes its data into the same
        ' buffer.
        Dim byOut() As Byte = New Byte(19) {}
        Dim boolRet As Boolean = False
        Dim iReturned As Int32 = 0
        Dim dwOutBytes As Int32 = byOut.Length
        ' Writes the current buffer length into bytes 0 to 3 before the first call; the
        ' insufficient-buffer branch repeats this after each resize.
        BitConverter.GetBytes(dwOutBytes).CopyTo(byOut, 0)
        'Loop until outBuff has sufficient space to hold the
        'device ID.
        While False = boolRet
            'Get the device ID.
            boolRet = KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, byOut, dwOutBytes, iReturned)
            ' Success leaves the loop; otherwise the Win32 error decides whether to grow the
            ' buffer and retry or to throw.
            If True = boolRet Then
            Else
                Dim le As Int32 = Marshal.GetLastWin32Error()
                Select Case le
                    Case ERROR_NOT_SUPPORTED
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", New System.ComponentModel.Win32Exception(le))
                    Case ERROR_INSUFFICIENT_BUFFER
                        ' On an insufficient buffer, the call has written the required size into
                        ' bytes 0 to 3, so that value becomes the next buffer size. VB's ReDim
                        ' upper bound makes the new array one byte longer than that size.
                        dwOutBytes = BitConverter.ToInt32(byOut, 0)
                        ReDim byOut(dwOutBytes)
                        BitConverter.GetBytes(dwOutBytes).CopyTo(byOut, 0)
                    Case Else
                        Throw New System.ComponentModel.Win32Exception(le, "Unexpected error")
                End Select
            End If
        End While
        'Parse the returned data:
        Dim dwPresetIDOffset As Int32 = BitConverter.ToInt32(byOut, 4)
        Dim dwPresetIDSize As Int32 = BitConverter.ToInt32(byOut, 8)
        Dim dwPlatformIDOffset As Int32 = BitConverter.ToInt32(byOut, 12)
        Dim dwPlatformIDSize As Int32 = BitConverter.ToInt32(byOut, 16)
        'PresetID and PlatformID are byte arrays,
        'so we convert them to hex strings here. 
        Dim sbStringTemp As New StringBuilder
        Dim x As Int32
        ' Each ID byte becomes two uppercase hex digits, so preset bytes 01 AB followed by
        ' platform byte 7F give "01AB-7F". The offsets and sizes read from bytes 4 to 19 index
        ' into byOut itself.
        For x = dwPresetIDOffset To (dwPresetIDOffset + dwPresetIDSize - 1)
            sbStringTemp.Append(String.Format("{0:X2}", byOut(x)))
        Next
        sbStringTemp.Append("-")
        For x = dwPlatformIDOffset To (dwPlatformIDOffset + dwPlatformIDSize - 1)
            sbStringTemp.Append(String.Format("{0:X2}", byOut(x)))
        Next
        Return sbStringTemp.ToString
    End Function

#End Region
    ''' <summary>
    ''' Moves to the previous question: at question 5, t_dangqan becomes 4 and Panel3.Controls(3),
    ''' the button labelled "4", is passed to st_click. Non-numeric text or a missing button is
    ''' swallowed by the empty Catch.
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
    ''' Lays out a whole list of buttons in rows. The first button starts at left 0, each following
    ''' button sits one width plus jx_w further right, and after rowmax buttons the next row starts
    ''' bt-height plus jx_h lower. With rowmax 7, buttons 0 to 6 fill the first row and button 7
    ''' opens the second. The first button's Top is not set, so it keeps its existing value.
    ''' </summary>
    Public Sub putbuton(ByVal panl As Panel, ByVal buton As List(Of Button), ByVal bt_w As Int16, ByVal bt_h As Int16, ByVal jx_w As Int16, ByVal jx_h As Int16)
        Dim rowmax As Int16
        Dim colcount As Int16
        Dim ytop As Int16 = 0
        Dim xleft As Int16 = 0
        ' Division with / gives a floating result that is rounded when stored in Int16; a
        ' 240-pixel panel with bt_w 32 and jx_w 1 gives 240 / 34 = 7.06, so 7 buttons per row.
        rowmax = panl.Width / (bt_w + jx_w * 2)
        For g As Int16 = 0 To buton.Count - 1
            panl.Controls.Add(buton(g))
            If xleft > 0 Then
                If colcount = rowmax Then
                    ytop = ytop + (buton(g).Height + jx_h)
                    buton(g).Top = ytop
                    colcount = 1
                    buton(g).Left = 0
                    xleft = buton(g).Width + jx_w
                Else
                    buton(g).Top = ytop
                    buton(g).Left = xleft
                    xleft = xleft + (buton(g).Width + jx_w)
                    colcount = colcount + 1
                End If
            Else
                buton(g).Left = xleft
                xleft = xleft + (buton(g).Width + jx_w)
                colcount = colcount + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Places one button after those already in the panel, using the panel's control count as its
    ''' 0-based slot, and then adds it. addlist calls this once per question, so the slot equals the
    ''' question number minus one only while Panel3 holds nothing but question buttons.
    ''' </summary>
    Public Sub putbuton_one(ByVal panl As Panel, ByVal buton As Button, ByVal bt_w As Int16, ByVal bt_h As Int16, ByVal jx_w As Int16, ByVal jx_h As Int16)
        Dim rowmax As Int16
        Dim colcount As Int16
        Dim rownum As Int16 = 0
        Dim xleft As Int16 = 0
        colcount = panl.Controls.Count
        rowmax = panl.Width / (bt_w + jx_w * 2)
        ' Horizontal position if the slot is still in the first row: slot 3 with bt_w 32 and jx_w
        ' 1 gives 3*32 + 3*1 = 99.
        xleft = colcount * bt_w + colcount * jx_w
        If xleft > 0 Then
            If colcount >= rowmax Then
                ' Wrapped slot: with rowmax 7, slot 9 gives rownum 9 \ 7 = 1, Left = 2*32 + 2*1 =
                ' 66 and, with bt_h 23 and jx_h 2, Top = 1*23 + 1*2 = 25.
                rownum = colcount \ rowmax
                buton.Left = (colcount - rownum * rowmax) * bt_w + (colcount - rownum * rowmax) * jx_w
                buton.Top = rownum * bt_h + jx_h * rownum
            Else
                buton.Top = rownum
                buton.Left = xleft
            End If
        Else
            buton.Left = xleft
        End If
        panl.Controls.Add(buton)
    End Sub
    ''' <summary>
    ''' Runs a non-query on the shared connection and returns the affected row count. On failure it
    ''' returns the exception message instead, so callers must check the result's type before using
    ''' it as a number.
    ''' </summary>
    Public Function runsql(ByVal str As String) As Object
        Dim cmd As New SQLiteCommand(str, conn)
        cmd.CommandText = str
        Dim result As Object
        Try
            result = cmd.ExecuteNonQuery()
        Catch ex As Exception
            result = ex.Message
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Shows the error of a failed query in a message box and returns an empty table.
    ''' </summary>
    Public Function runsqltb(ByVal str As String) As DataTable
        ' Fills a DataSet under the table name "People" and returns its first table. Every caller
        ' in this form indexes rows of the returned table, so an empty result from a failed query
        ' leads to errors there.
        Dim tb As DataTable
        Dim da As New SQLiteDataAdapter(str, conn)
        Dim ds As New DataSet
        Try
            da.Fill(ds, "People")
            tb = ds.Tables(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            tb = New DataTable
        End Try
        Return tb
    End Function
    ''' <summary>
    ''' Returns the first column of the first row through ExecuteScalar, or the exception message on
    ''' failure, sharing runsql's mixed return type.
    ''' </summary>
    Public Function runsql2(ByVal str As String) As Object
        Dim cmd As New SQLiteCommand(str, conn)
        cmd.CommandText = str
        Dim result As Object
        Try
            result = cmd.ExecuteScalar()
        Catch ex As Exception
            result = ex.Message
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Displays the "Pic" column of the query's first row in PictureBox1; an empty result or
    ''' undecodable bytes end in a message box rather than an exception.
    ''' </summary>
    Public Sub showphoto(ByVal sql As String)
        Dim tb As DataTable = runsqltb(sql)
        Dim bmp As Bitmap
        Try
            bmp = BytesToBitmap(tb.Rows(0)("Pic"))
            With PictureBox1
                .Image = bmp
                .SizeMode = PictureBoxSizeMode.StretchImage
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Public Shared Function BitmapToBytes(ByVal Bitmap As Bitmap) As Byte()
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            ' Encodes as JPEG regardless of the bitmap's source format, so a round trip through
            ' BytesToBitmap loses quality.
            Bitmap.Save(ms, ImageFormat.Jpeg)
            Dim byteImage As Byte() = ms.ToArray()
            Return byteImage
        Catch ex As ArgumentNullException
            Throw ex
        Finally
            ms.Close()
        End Try
    End Function
    Public Shared Function BytesToBitmap(ByVal Bytes As Byte()) As Bitmap
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream(Bytes)
            ' GDI+ needs the stream behind a stream-created Bitmap to stay open for that bitmap's
            ' lifetime. Copying into a new Bitmap lets the stream be closed in Finally and the
            ' temporary decoded one be disposed.
            Using decoded As New Bitmap(ms)
                Return New Bitmap(decoded)
            End Using
        Catch ex As ArgumentNullException
            Throw ex
        Catch ex As ArgumentException
            Throw ex
        Finally
            ms.Close()
        End Try
    End Function
    ''' <summary>
    ''' Closes the shared connection when the form closes; runsql and the other helpers fail after
    ''' this.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        conn.Close()
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Registration check: the hardware ID string must equal the value returned by the get_id
        ' method of the named external class. GetDeviceID throws on devices that do not support
        ' the HAL query, which stops Load.
        If GetDeviceID() <> DynamicCall("\ResidentFlash\debug\gpsdll.dll", "gpsdll.Class_id", "get_id") Then
            Try
                MessageBox.Show("软件未法注册！请与供应商联系！")
            Catch ex As Exception

            End Try

            Me.Close()
        End If
        ' Runs after the check whether or not Close was requested, so the connection is opened in
        ' either case.
        conn.Open()
    End Sub
    ''' <summary>
    ''' Moves to the next question only while a test is running. Subject one (testms 2) allows up to
    ''' question 100 and subject four (testms 4) up to 50, matching the 100 and 50 questions their
    ''' papers load. In mode 0, nothing moves.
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
    ''' Button4 answers C while Button3 answers D; st_click disables both for true/false questions.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        text_select("C", e)
    End Sub

    ''' <summary>
    ''' The button text names the mode a click switches to next: clicking "考试模式" turns ismn on, and
    ''' clicking again turns it off.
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
    ''' Starts or ends a test, depending on the start button's current text. Starting disables every
    ''' control, sets testms, builds the paper and shows question 1. Ending re-enables the mode and
    ''' start buttons and scores the paper through inittestend.
    ''' </summary>
    Sub test_st(ByVal km As Int16, ByVal e As System.EventArgs)
        Select Case km
            Case 1


            ' Case 2 is subject one and Case 4 is subject four. Button8 passes 2 and Button10
            ' passes 4. A new test starts only while testms is 0, so the two subjects
            ' never run at once.
            Case 2
                ' Ending leaves Button1 to Button6 enabled, but text_select ignores answers once
                ' inittestend has set testms back to 0.
                If Button8.Text = "结束考试" Then
                    Button8.Text = "科一开始"
                    Button7.Enabled = True
                    Button8.Enabled = True
                    Button10.Enabled = True
                    inittestend(1)


                ElseIf Button8.Text = "科一开始" And testms = 0 Then
                    ' Disabling everything before the paper loads keeps answer and navigation
                    ' clicks from touching tklist while gettk is still rebuilding it.
                    Button1.Enabled = False
                    Button2.Enabled = False
                    Button3.Enabled = False
                    Button4.Enabled = False
                    Button5.Enabled = False
                    Button6.Enabled = False
                    Button7.Enabled = False
                    Button8.Enabled = False
                    Button10.Enabled = False
                    ' testms must be set before inittests, which picks the timer length from it.
                    testms = 2
                    inittests()
                    st_bt.Text = "正在从数据库中随机出题。。。大约需要一分钟，请等待。。。"
                    Me.Button8.Text = "正在出卷"
                    ' Builds 60 single-choice questions followed by 40 true/false ones, 100 in
                    ' all, matching the 100 limit used by the navigation code.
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
                        If t_dangqan.Text < 100 And Panel3.Controls.Count > 0 Then
                            ' Normalises the text inittests set to "1" and shows the first
                            ' question's button.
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
                    ' Set before inittests, so subject four gets the shorter timer value of 29.
                    testms = 4
                    inittests()
                    st_bt.Text = "正在从数据库中随机出题。。。大约需要一分钟，请等待!!!"
                    Me.Button10.Text = "正在出卷"
                    ' Starts with the true/false type; the ShowMsgkm4x chain then appends 20
                    ' true/false, 25 single-choice and 5 multiple-choice questions, 50 in all.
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
    ''' Selects view_1 rows for subject km and question type tx (t_class 1, 2 or 3) and passes them
    ''' to the handler for that pair. The handlers call back into gettk to chain the next type, so
    ''' one call builds a whole paper.
    ''' </summary>
    Sub gettk(ByVal km As String, ByVal tx As Int16)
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
    ''' Appends 25 random single-choice questions to subject four's paper and then requests the
    ''' multiple-choice type, the last step of the chain.
    ''' </summary>
    Sub ShowMsgkm41(ByVal tb As DataTable)

        ' getrand returns distinct row indexes; the loops below read five per step, so the view
        ' must supply at least as many rows as requested or indexing fails.
        Dim randlist As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 25)
        For i As Int16 = 0 To randlist.Count - 1 Step 5
            Dim tijiao As New List(Of Int16)
            For ii As Int16 = 0 To 4
                tijiao.Add(tb.Rows(randlist(i + ii))("bh"))
            Next
            addtklist(tijiao)
        Next
        gettk("km4", 2)
    End Sub
    ''' <summary>
    ''' First step of subject four: clears the previous paper's buttons and questions, then appends
    ''' 20 random true/false questions.
    ''' </summary>
    Sub ShowMsgkm43(ByVal tb As DataTable)
        ' Also removes the label inittests added, so Panel3 again holds only question buttons
        ' whose index matches tklist.
        Panel3.Controls.Clear()
        tklist.Clear()

        Dim randlist As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 20)
        For i As Int16 = 0 To randlist.Count - 1 Step 5
            Dim tijiao As New List(Of Int16)
            For ii As Int16 = 0 To 4
                tijiao.Add(tb.Rows(randlist(i + ii))("bh"))
            Next
            addtklist(tijiao)
        Next
        ' Next in the chain is single choice, so subject four's true/false questions are numbered
        ' 1 to 20.
        gettk("km4", 1)
    End Sub
    ''' <summary>
    ''' Appends 5 random multiple-choice questions as one group; it ends the subject four chain and
    ''' requests nothing further.
    ''' </summary>
    Sub ShowMsgkm42(ByVal tb As DataTable)

        Dim randlist As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 5)
        For i As Int16 = 0 To randlist.Count - 1 Step 5
            Dim tijiao As New List(Of Int16)
            For ii As Int16 = 0 To 4
                tijiao.Add(tb.Rows(randlist(i + ii))("bh"))
            Next
            addtklist(tijiao)
        Next

    End Sub
    ''' <summary>
    ''' First step of subject one: clears the old paper and appends 60 random single-choice
    ''' questions in groups of five, then requests the true/false type.
    ''' </summary>
    Sub ShowMsg(ByVal tb As DataTable)
        Panel3.Controls.Clear()
        tklist.Clear()

        ' Row indexes run from 0 to the row count minus 1, so each drawn number addresses a row of
        ' tb, and its "bh" column is what addtklist looks up.
        Dim randlist As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 60)
        For i As Int16 = 0 To randlist.Count - 1 Step 5
            Dim tijiao As New List(Of Int16)
            For ii As Int16 = 0 To 4
                tijiao.Add(tb.Rows(randlist(i + ii))("bh"))
            Next
            addtklist(tijiao)
        Next
        gettk("km1", 3)
    End Sub
    ''' <summary>
    ''' Final step of subject one: appends 40 random true/false questions after the 60 single-choice
    ''' ones, without clearing.
    ''' </summary>
    Sub ShowMsg3(ByVal tb As DataTable)

        Dim randlist As List(Of Int16) = getrand(0, tb.Rows.Count - 1, 40)
        For i As Int16 = 0 To randlist.Count - 1 Step 5
            Dim tijiao As New List(Of Int16)
            For ii As Int16 = 0 To 4
                tijiao.Add(tb.Rows(randlist(i + ii))("bh"))
            Next
            addtklist(tijiao)
        Next
    End Sub
    ''' <summary>
    ''' Joins the numbers into a comma list, so 12, 40 and 7 give "12,40,7", and fetches those k1
    ''' rows in one IN query. An empty list produces "in ()".
    ''' </summary>
    Sub addtklist(ByVal bhlist As List(Of Int16))
        Dim strtijiao As String = ""
        Dim tb As DataTable
        For ii As Int16 = 0 To bhlist.Count - 1
            If ii = bhlist.Count - 1 Then
                strtijiao += bhlist(ii).ToString
            Else
                strtijiao += bhlist(ii).ToString + ","
            End If

        Next
        ' Rows come back in the order SQLite returns them, not in bhlist order, and that order
        ' decides the question numbers addlist assigns.
        tb = runsqltb("select * from k1 where bh in (" & strtijiao & ")")
        addlist(tb)

    End Sub
    ''' <summary>
    ''' Turns each row into a tklist entry and a matching numbered button. Text fields are trimmed
    ''' strings, so the empty-string tests in sumtest and newtime_Tick work on them.
    ''' </summary>
    Sub addlist(ByVal tb As DataTable)
        For j As Int16 = 0 To tb.Rows.Count - 1
            Dim k As New k1
            k.a_a = Trim(tb.Rows(j)("a_a").ToString)
            k.a_b = Trim(tb.Rows(j)("a_b").ToString)
            k.a_c = Trim(tb.Rows(j)("a_c").ToString)
            k.a_d = Trim(tb.Rows(j)("a_d").ToString)
            k.answer = Trim(tb.Rows(j)("answer").ToString)
            k.b1 = Trim(tb.Rows(j)("b1").ToString)
            k.b2 = Trim(tb.Rows(j)("b2").ToString)
            k.b3 = Trim(tb.Rows(j)("b3").ToString)
            k.bh = Trim(tb.Rows(j)("bh").ToString)
            k.bt = Trim(tb.Rows(j)("bt").ToString)
            k.bz = Trim(tb.Rows(j)("bz").ToString)
            k.isend = Trim(tb.Rows(j)("isend").ToString)
            k.phototype = Trim(tb.Rows(j)("phototype").ToString)
            ' The picture column is assigned separately so that a value that cannot be stored in
            ' pic leaves the field untouched without stopping the row.
            Try
                k.pic = tb.Rows(j)("pic")
            Catch ex As Exception

            End Try
            k.pic2 = Trim(tb.Rows(j)("pic2").ToString)
            k.t_class = Trim(tb.Rows(j)("t_class").ToString)
            k.tlong = Trim(tb.Rows(j)("tlong").ToString)
            ' Multiple-choice rows hold the answer as four flags, which are converted to letters
            ' so they compare with the sorted letters text_select stores.
            If k.t_class = 2 Then
                k.answer = km4daan(k.answer)
            End If
            tklist.Add(k)
            Dim ck1 As New Button
            ' The button's caption is the new tklist count, which is the question's 1-based number
            ' that st_click reads back.
            ck1.Text = tklist.Count
            ck1.Height = 23
            ck1.Width = 32
            AddHandler ck1.Click, AddressOf st_click
            putbuton_one(Panel3, ck1, 32, 23, 1, 2)
        Next

    End Sub
    ''' <summary>
    ''' Maps a four-character flag string to option letters, taking positions 0 to 3 as A to D:
    ''' "1010" becomes "AC" and "0000" becomes "". Fewer than four characters makes Substring throw.
    ''' </summary>
    Function km4daan(ByVal dan As String) As String
        Dim d(3) As String
        Dim str As String = ""
        d(0) = dan.Substring(0, 1)
        d(1) = dan.Substring(1, 1)
        d(2) = dan.Substring(2, 1)
        d(3) = dan.Substring(3, 1)
        For i As Int16 = 0 To d.Length - 1
            ' Each one-character string is compared with the number 1 through VB's conversion, so
            ' only "1" selects the letter.
            If d(i) = 1 Then
                Select Case i
                    Case 0
                        str += "A"
                    Case 1
                        str += "B"
                    Case 2
                        str += "C"
                    Case 3
                        str += "D"
                End Select
            End If
        Next
        Return str
    End Function
    ''' <summary>
    ''' Draws distinct random numbers from r_min to r_max and stops once r_c of them are collected.
    ''' Repeats are dropped and drawn again, so the list comes back shorter than r_c only when the
    ''' range holds fewer than r_c numbers.
    ''' </summary>
    Public Function getrand(ByVal r_min As Int16, ByVal r_max As Int16, ByVal r_c As Int16) As List(Of Int16)
        Dim randlist As List(Of Int16)
        Dim r As New Random
        randlist = New List(Of Int16)
        Dim isin As Boolean
        Dim maxn As Int16 = r_max
        Dim drawn As Int16 = 0
        ' The condition caps the list at the range size (r_max - r_min + 1 values), so the loop
        ' ends even when r_c is larger than the range.
        Do While randlist.Count <= maxn - r_min
            drawn = r.Next(r_min, maxn + 1)
            ' Linear scan for a repeat, so each draw costs up to the current list length. Near the
            ' end of a small range, most draws are repeats and are discarded.
            For j As Int16 = 0 To randlist.Count - 1
                If drawn = randlist(j) Then isin = True
            Next
            If Not isin Then
                randlist.Add(drawn)
            Else
                isin = False
            End If
            If randlist.Count = r_c Then
                Exit Do
            End If
        Loop
        Return randlist
    End Function
    ''' <summary>
    ''' Resets the answer boxes, the score label and the current question before a paper is built,
    ''' and starts the countdown timer.
    ''' </summary>
    Public Sub inittests()
        Button5.Focus()
        ' The label added here is removed again when ShowMsg or ShowMsgkm43 clears Panel3.
        Dim lb As New Label
        lb.Font = New Font("", 14, FontStyle.Bold)
        Panel3.Controls.Add(lb)
        t_yida.Text = ""
        t_daan.Text = ""
        ' Reads testms, so the caller must set it first: modes 1 and 2 get 44 and the rest get 29.
        If testms = 1 Or testms = 2 Then
            testtimelog = 44
        Else
            testtimelog = 29
        End If
        newtime.Enabled = True
        Label8.Text = "100分"
        t_dangqan.Text = 1
    End Sub
    ''' <summary>
    ''' Ends a test: restores placeholder texts and the default picture, drops back to mode 0, stops
    ''' the timer and writes the score for subject km.
    ''' </summary>
    Public Sub inittestend(ByVal km As Int16)
        st_bt.Text = "标题栏显示题目"
        st_t1.Text = "答案A"
        st_t2.Text = "答案B"
        st_t3.Text = "答案C"
        st_t4.Text = "答案D"
        ' Calls the file-based showphoto overload with ptype 2, which loads kmone1.jpg from the
        ' program directory.
        showphoto(apppath & "\kmone1.jpg", 2)
        ' With testms 0 and testend True, later st_click calls show each stored answer together
        ' with the correct one.
        testms = 0
        testend = True
        newtime.Enabled = False
        sumtest(km)
        Label7.Text = "45分钟"
    End Sub
    ''' <summary>
    ''' Counts the entries whose stored choice equals the answer. Button i in Panel3 belongs to
    ''' entry i, so a wrong, non-empty answer turns that question's button blue.
    ''' </summary>
    Public Sub sumtest(ByVal km As Int16)
        Dim score As Int16 = 0
        For i As Int16 = 0 To tklist.Count - 1
            ' Unanswered questions (an empty stored choice) neither score nor change colour, so
            ' their buttons keep whatever colour they had.
            If tklist(i).b2 = tklist(i).answer Then
                score = score + 1
            ElseIf Not tklist(i).b2 = tklist(i).answer And Not tklist(i).b2 = "" Then
                CType(Panel3.Controls(i), Button).BackColor = Color.Blue
            End If
        Next
        If km = 1 Then
            Label8.Text = score.ToString & "分"
        ElseIf km = 4 Then
            ' Each correct answer counts two points, so 45 correct answers show
            ' "90分". Fifty questions at two points each give a hundred.
            Label8.Text = score * 2 & "分"
        End If
    End Sub
    ''' <summary>
    ''' ptype 0 shows pd in PictureBox1, 1 plays the file through a new ImageCtrl in Panel5, and 2
    ''' loads the file into PictureBox1. Panel4 and Panel5 overlap, so only one of them is visible
    ''' at a time. The picture and ImageCtrl that this replaces are disposed.
    ''' </summary>
    Public Sub showphoto(ByVal src As String, ByVal ptype As Int16, Optional ByVal pd As Byte() = Nothing)
        Dim item As ImageCtrlItem
        Dim imgctrl As ImageCtrl.ImageCtrl
        Dim old As Image = PictureBox1.Image
        ' The ImageCtrl from the previous call is disposed before Panel5 is cleared in the
        ' branches below.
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
            imgctrl = New ImageCtrl.ImageCtrl
            imgctrl.TimeInterval = 100
            Panel5.Controls.Add(imgctrl)
            Panel4.Visible = False
            Panel5.Visible = True
            imgctrl.Items.Clear()
            item = New ImageCtrlItem
            item.ImageFile = src
            imgctrl.Items.Add(item)
            imgctrl.SelectIndex = 0
        ElseIf ptype = 2 Then
            Panel5.Controls.Clear()
            Panel4.Visible = True
            Panel5.Visible = False
            PictureBox1.Visible = True
            ' The path is rebuilt with the platform's separator character before loading; a
            ' missing file throws to the caller.
            PictureBox1.Image = New Bitmap(src.Replace("\", Path.DirectorySeparatorChar))
        End If
        ' Disposes the previous image only when a new one replaced it, so a failed load in ptype 0
        ' keeps the old image alive on screen.
        If old IsNot Nothing And old IsNot PictureBox1.Image Then old.Dispose()
    End Sub
    ''' <summary>
    ''' Each tick shows the remaining count and then lowers it. Starting from 44, the first tick
    ''' shows "44分钟", and after 44 ticks the value is 0. From then on, every tick during a subject
    ''' test shows the time-up message until the test is ended and the timer stopped.
    ''' </summary>
    Private Sub newtime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles newtime.Tick
        If testtimelog > 0 Then
            Label7.Text = testtimelog.ToString & "分钟"
            testtimelog = testtimelog - 1
            Dim ydcount As Int16 = 0
            For i As Int16 = 0 To tklist.Count - 1
                If tklist(i).b2 <> "" Then
                    If testms = 1 Or testms = 2 Then
                        ydcount = ydcount + 1
                    Else
                        ydcount = ydcount + 2
                    End If
                End If
            Next
        Else
            If testms = 2 Or testms = 4 Then MessageBox.Show("时间到！请选结束测试，重新开始")
        End If
    End Sub
    ''' <summary>
    ''' Shows the question whose number is the clicked button's caption, picks the option texts and
    ''' picture by question type, shows the stored answer according to testms, and makes it the
    ''' current question.
    ''' </summary>
    Private Sub st_click(ByVal sender As Object, ByVal e As System.EventArgs)
        t_yida.Text = ""
        t_daan.Text = ""
        ' The caption is 1-based, so entry num - 1 of tklist is used throughout.
        Dim num As Int16 = CInt(CType(sender, Button).Text)
        Dim pic As Byte()
        ' t_class 1 is single choice, 3 is true/false, and any other value is shown as multiple
        ' choice.
        If tklist(num - 1).t_class = 1 Then
            st_bt.Text = "第" & num.ToString & "题(单选题):" & tklist(num - 1).bt
            st_t1.Text = "A:" & tklist(num - 1).a_a
            st_t2.Text = "B:" & tklist(num - 1).a_b
            st_t3.Text = "C:" & tklist(num - 1).a_c
            st_t4.Text = "D:" & tklist(num - 1).a_d
            Button3.Enabled = True
            Button4.Enabled = True
        ElseIf tklist(num - 1).t_class = 3 Then
            st_bt.Text = "第" & num.ToString & "题(判断题):" & tklist(num - 1).bt
            st_t1.Text = "A: 对"
            st_t2.Text = "B: 错"
            ' True/false questions only use A (对) and B (错), so the C and D answer buttons are
            ' disabled.
            Button3.Enabled = False
            Button4.Enabled = False
            st_t3.Text = ""
            st_t4.Text = ""
        Else
            st_bt.Text = "第" & num.ToString & "题(多选题):" & tklist(num - 1).bt
            st_t1.Text = "A:" & tklist(num - 1).a_a
            st_t2.Text = "B:" & tklist(num - 1).a_b
            st_t3.Text = "C:" & tklist(num - 1).a_c
            st_t4.Text = "D:" & tklist(num - 1).a_d
            Button3.Enabled = True
            Button4.Enabled = True
        End If
        ' phototype 1 shows stored image bytes, with kmone2.jpg shown if decoding fails; phototype
        ' 2 plays a file from the img folder through ImageCtrl; any other value shows kmone2.jpg.
        If tklist(num - 1).phototype = 1 Then
            Try
                pic = tklist(num - 1).pic
                showphoto("", 0, pic)
            Catch ex As Exception
                showphoto(apppath & "\kmone2.jpg", 2)
            End Try
        ElseIf tklist(num - 1).phototype = 2 Then
            Try
                showphoto(apppath & "\img\" & tklist(num - 1).pic2, 1)
            Catch ex As Exception

            End Try
        Else
            showphoto(apppath & "\kmone2.jpg", 2)
        End If
        ' During a test, only the stored choice is shown and highlighted. In mode 0 the correct
        ' answer is shown too, and options are coloured only once a test has ended.
        Select Case testms
            Case 2
                t_yida.Text = tklist(num - 1).b2
                clshow(tklist(num - 1).answer, tklist(num - 1).b2)
            Case 0
                t_yida.Text = tklist(num - 1).b2
                t_daan.Text = tklist(num - 1).answer
                If testend Then clshow(tklist(num - 1).answer, tklist(num - 1).b2)
            Case 4
                t_yida.Text = tklist(num - 1).b2
                clshow(tklist(num - 1).answer, tklist(num - 1).b2)
        End Select
        ' Updating t_dangqan last keeps it in step with whichever button was shown, including when
        ' it is reached through navigation.
        t_dangqan.Text = num
    End Sub
    ''' <summary>
    ''' Colours the four option labels: the chosen ones white, and, in mode 0 when the choice
    ''' differs from the answer, the correct ones red. For answer "AC" and choice "AB", A and C end
    ''' red, B white and D black.
    ''' </summary>
    Public Sub clshow(ByVal dangan As String, ByVal yd As String)
        st_t1.ForeColor = Color.Black
        st_t2.ForeColor = Color.Black
        st_t3.ForeColor = Color.Black
        st_t4.ForeColor = Color.Black
        Dim i As Int16
        Dim j As Int16
        ' Single letters and 对/错 are matched directly; any other non-empty string is treated as a
        ' letter set, so "ABD" whitens options 1, 2 and 4.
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
            Case Else
                If yd <> "" Then
                    For i = 1 To yd.Length
                        Select Case yd.Substring(i - 1, 1)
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
                        For j = 1 To dangan.Length
                            Select Case dangan.Substring(j - 1, 1)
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
    ''' <summary>
    ''' Button3 answers D.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        text_select("D", e)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        text_select("A", e)
    End Sub
    ''' <summary>
    ''' Records answer s for the current question while a test runs. Single-choice and true/false
    ''' answers replace the stored choice; multiple-choice answers add letters. Outside simulation
    ''' mode, single-choice and true/false answers move on to the next question. The answered
    ''' question's button turns red.
    ''' </summary>
    Public Sub text_select(ByVal s As String, ByVal e As System.EventArgs)
        ' Mode 0 is review or idle, so clicks there change nothing.
        If Not testms = 0 And Not t_dangqan.Text = "0" Then
            Dim pd As String
            Dim dq As String = t_dangqan.Text
            Select Case tklist(t_dangqan.Text - 1).t_class
                Case 1
                    tklist(t_dangqan.Text - 1).b2 = s
                    t_yida.Text = s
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
                    pustbu(s, 1)
                Case 2
                    ' Letters only accumulate: choosing A, then C, then A again leaves "AC".
                    If t_yida.Text.IndexOf(s) = -1 Then
                        t_yida.Text &= s
                    End If
                    ' ouderstr reads t_yida itself, so the text box must already hold the new
                    ' letter; the result is always in A, B, C, D order.
                    t_yida.Text = ouderstr(t_yida.Text)
                    tklist(t_dangqan.Text - 1).b2 = ouderstr(t_yida.Text)
                    pustbu(s, 2)
                    If ismn Then
                        ' For multiple choice in simulation mode, the sound and correct answer
                        ' appear only once the selection equals the answer exactly.
                        If tklist(t_dangqan.Text - 1).t_class = 2 Then
                            If tklist(t_dangqan.Text - 1).answer = tklist(t_dangqan.Text - 1).b2 Then
                                isdan(t_dangqan.Text - 1)
                                t_daan.Text = tklist(t_dangqan.Text - 1).answer
                            End If
                        Else
                            t_daan.Text = tklist(t_dangqan.Text - 1).answer
                            isdan(t_dangqan.Text - 1)
                        End If
                    End If
                Case 3
                    ' Button1 (A) records 对 and any other letter records 错, matching the A and B
                    ' labels st_click shows.
                    pd = IIf(s = "A", "对", "错")
                    tklist(t_dangqan.Text - 1).b2 = pd
                    t_yida.Text = pd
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
            End Select
            ' In exam mode, single-choice and true/false answers before the last question have
            ' advanced t_dangqan from dq, so the answered button is then at index t_dangqan - 2.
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
    End Sub
    ''' <summary>
    ''' Plays ok.wav when the stored choice for entry i equals its answer, otherwise Error.wav.
    ''' </summary>
    Public Sub isdan(ByVal i As Int16)
        If tklist(i).b2 = tklist(i).answer Then
            newsound.playwav(apppath & "\ok.wav", 0)
        Else
            newsound.playwav(apppath & "\Error.wav", 0)
        End If
    End Sub
    ''' <summary>
    ''' Only multiple choice (tclas 2) does anything. text_select has already added the letter to
    ''' t_yida, so this leaves the text unchanged and stores the same sorted letters again.
    ''' </summary>
    Public Sub pustbu(ByVal da As String, ByVal tclas As Int16)
        If tclas <> 2 Then Return
        If tclas = 2 Then
            If t_yida.Text.IndexOf(da) = -1 Then
                t_yida.Text &= da
            End If
            tklist(t_dangqan.Text - 1).b2 = ouderstr(t_yida.Text)
        End If
    End Sub
    ''' <summary>
    ''' Builds the selected letters in fixed order from t_yida.Text, ignoring ss: text "CA" gives
    ''' "AC", and text with no A to D gives "".
    ''' </summary>
    Public Function ouderstr(ByVal ss As String) As String
        Dim str As String = ""
        If t_yida.Text.IndexOf("A") <> -1 Then str += "A"
        If t_yida.Text.IndexOf("B") <> -1 Then str += "B"
        If t_yida.Text.IndexOf("C") <> -1 Then str += "C"
        If t_yida.Text.IndexOf("D") <> -1 Then str += "D"
        Return str
    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        text_select("B", e)
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        test_st(4, e)
    End Sub
End Class
