Namespace Global.MicoLibrary
    ''' <summary>
    ''' The library's common base of the program's forms.
    ''' </summary>
    Public Class ufrmCommon
        Inherits System.Windows.Forms.Form
    End Class
End Namespace
