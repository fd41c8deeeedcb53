Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' The command that AutoCAD runs: loads the translations from the file beside the DLL and shows
''' step 1 of the wizard.
''' </summary>
Public Class Komanda_Hidraulika

    <CommandMethod("HIDRAULIKA")>
    Public Sub HIDRAULIKA()
        lokacija_prijevoda = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Komanda_Hidraulika).Assembly.Location), "Prijevod_Hidraulika.txt")
        Lista_Prijevod_Hidraulika.Clear()
        Lista_Prijevod_Hidraulika.AddRange(IO.File.ReadAllLines(lokacija_prijevoda, Text.Encoding.UTF8))
        screen_device = Screen.PrimaryScreen.DeviceName
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(frm_HP)
    End Sub

End Class
