''' <summary>
''' The data set of the forms' designers; its tables are those their adapters fill.
''' </summary>
Public Class dsLibrary
    Inherits DataSet
End Class
