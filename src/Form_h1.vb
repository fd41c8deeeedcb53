''' <summary>
''' Step 2/3: the channel trees, the chosen channel's pipes and the chosen pipe's surface values,
''' filled by puni_formu1.
''' </summary>
Public Class Form_h1

End Class
