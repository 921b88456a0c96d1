Namespace Global.ImageCtrl
    ''' <summary>
    ''' A picture of ImageCtrl: the file it shows.
    ''' </summary>
    Public Class ImageCtrlItem
        Public ImageFile As String
    End Class

    ''' <summary>
    ''' Shows the pictures of its Items, filling its parent, starting at SelectIndex and moving to
    ''' the next one every TimeInterval milliseconds.
    ''' </summary>
    Public Class ImageCtrl
        Inherits PictureBox

        Public ReadOnly Items As New List(Of ImageCtrlItem)
        Private WithEvents timer As New Timer
        Private index As Integer = -1

        Public Sub New()
            Dock = DockStyle.Fill
            SizeMode = PictureBoxSizeMode.StretchImage
        End Sub

        Public Property TimeInterval() As Integer
            Get
                Return timer.Interval
            End Get
            Set(ByVal value As Integer)
                timer.Interval = value
            End Set
        End Property

        Public Property SelectIndex() As Integer
            Get
                Return index
            End Get
            Set(ByVal value As Integer)
                ' The file is read through the file API, which takes the program's paths.
                Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(Items(value).ImageFile)))
                index = value
                timer.Enabled = Items.Count > 1
            End Set
        End Property

        Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
            SelectIndex = (index + 1) Mod Items.Count
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
