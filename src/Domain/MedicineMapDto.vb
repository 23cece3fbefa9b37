Namespace Cylaza.Sysatro.CAS.Domain

    ' One mapped row: the page's medicine (ItemCode) with a medicine and its generic, or with a
    ' procedure, and the user and hospital that saved it.
    Public Class MedicineMapDto
        Public Property ItemCode As String
        Public Property MedicineCode As String
        Public Property GenericCode As String
        Public Property ProcedureCode As String
        Public Property UsCode As String
        Public Property MhCode As String
    End Class

End Namespace
