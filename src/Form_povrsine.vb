''' <summary>
''' Surfaces form. Only the module field frm_pov creates it; it holds nothing yet.
''' </summary>
Public Class Form_povrsine
    Inherits System.Windows.Forms.Form

End Class
