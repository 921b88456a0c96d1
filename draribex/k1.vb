''' <summary>
''' One question of the bank, as addlist copies it from a row of table k1. b2 holds the
''' candidate's answer during an exam.
''' </summary>
Public Class k1
    Public bh As Integer
    Public bt As String
    Public a_a As String
    Public a_b As String
    Public a_c As String
    Public a_d As String
    Public answer As String
    Public b1 As String
    Public b2 As String
    Public b3 As String
    Public bz As String
    Public isend As String
    Public phototype As Int16
    Public pic As Byte()
    Public pic2 As String
    Public t_class As Int16
    Public tlong As String
End Class
