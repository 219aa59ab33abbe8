' Stand-in for the game's programs (em4.exe, ERS.exe, ERSAI.exe, ERSLeitstelle.exe, el_gui.exe): the game
' itself is not rebuilt. Copied under those names into a game folder, it records that it was started,
' with its name and arguments, as a line of started.txt beside itself, and ends.
Module Game

    Sub Main(ByVal Args() As String)
        Dim Program As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(Program), "started.txt"),
                              IO.Path.GetFileName(Program) & " " & String.Join(" ", Args) & Environment.NewLine)
    End Sub

End Module
