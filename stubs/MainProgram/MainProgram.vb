' Stand-in for the main program that FPFUpdater updates, built as FootprintFactory.exe (-p:Version=... sets its version):
' it prints its name and version and exits.
Module MainProgram

    Sub Main()
        Console.WriteLine("Footprint Factory " & GetType(MainProgram).Assembly.GetName().Version.ToString())
    End Sub

End Module
