' Stand-in for the program's setup, which the Install button downloads and starts.
' It only records that it ran, and with what, in "<its own file>.ran" beside itself.
Module Setup

    Sub Main(ByVal args() As String)
        Dim self As String = Reflection.Assembly.GetExecutingAssembly().Location
        IO.File.AppendAllText(self & ".ran", DateTime.Now.ToString("s") & " ran " & self & " with """ & String.Join(" ", args) & """" & vbLf)
    End Sub

End Module
