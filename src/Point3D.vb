''' <summary>
''' A 3D point with an optional description and waypoint count, built from three numbers or from
''' space-separated coordinate text.
''' </summary>
Friend Class Point3D
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public Description As String
    Public waypoints As Integer

    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    Public Sub New(ByVal coordinates As String)
        ' Needs at least three tokens. Double spaces produce empty tokens, and extra tokens are
        ' ignored.
        Dim a() As String = coordinates.Split(New Char() {" "c})
        Me.X = Local.StringToFloat(a(0))
        Me.Y = Local.StringToFloat(a(1))
        Me.Z = Local.StringToFloat(a(2))
    End Sub

    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal desc As String, ByVal wp As Integer)
        Me.X = x
        Me.Y = y
        Me.Z = z
        Me.Description = desc
        Me.waypoints = wp
    End Sub

End Class
