''' <summary>
''' A rectangle given by two corners, either as four numbers or as a space-separated string such as
''' "0 0 10 4", with its center precomputed as their midpoint, here (5, 2).
''' </summary>
Class Zone
    Public X0, X1, Y1, X2, Y2 As Single
    Public CenterX, CenterY As Single
    Public Type As Integer
    Sub New(ByVal newX1 As Single, ByVal newY1 As Single, ByVal newX2 As Single, ByVal newY2 As Single)
        X1 = newX1
        Y1 = newY1
        X2 = newX2
        Y2 = newY2
        CenterX = (X1 + X2) / 2
        CenterY = (Y1 + Y2) / 2
    End Sub
    Sub New(ByVal coordinates As String)
        Dim v() As String = coordinates.Split(" ")
        X1 = StringToFloat(v(0))
        Y1 = StringToFloat(v(1))
        X2 = StringToFloat(v(2))
        Y2 = StringToFloat(v(3))
        CenterX = (X1 + X2) / 2
        CenterY = (Y1 + Y2) / 2
    End Sub
End Class
