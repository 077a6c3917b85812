Namespace Global.Model
    ''' <summary>
    ''' The edit actions a form's editing helper offers.
    ''' </summary>
    Public Interface IEditForm
        Function AddData(ByVal blCopy As Boolean) As Boolean
        Function ChkData(ByVal conTmp As System.Windows.Forms.Control) As Boolean
    End Interface
End Namespace
