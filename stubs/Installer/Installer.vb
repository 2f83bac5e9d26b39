' Stand-in for a product's installer, served by the update server stand-in: it records the
' arguments it was started with in "<its own file>.args" beside itself and exits.
Module Installer

    Sub Main(args As String())
        IO.File.WriteAllText(Reflection.Assembly.GetExecutingAssembly().Location & ".args", String.Join(" ", args))
    End Sub

End Module
