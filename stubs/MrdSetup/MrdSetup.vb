' Stands in for the program's installer (mrdsetup.exe) that the update server hands out: it only
' records that it ran, in mrdsetup.log in its working folder (the folder it was downloaded to).
Module MrdSetup
    Sub Main()
        IO.File.AppendAllText("mrdsetup.log", "mrdsetup ran " & DateTime.Now.ToString("s") & " in " & Environment.CurrentDirectory & Environment.NewLine)
    End Sub
End Module
