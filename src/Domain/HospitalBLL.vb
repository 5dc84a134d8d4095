Namespace Cylaza.Sysatro.CAS.Domain

    ' Filter of a Retrieve; the page asks for every row.
    Public Class Criteria
    End Class

    Public Class HospitalDto
        Public Property HospitalDecimal As Integer
    End Class

    Public Class HospitalBLL

        ''' <summary>
        ''' Builds one HospitalDto per HOSPITAL row from that row's first column, in the order the
        ''' query returns them. CInt throws if a value is DBNull or cannot be converted.
        ''' </summary>
        Public Function Retrieve(ByVal oCriteria As Criteria) As List(Of HospitalDto)
            Dim lst As New List(Of HospitalDto)
            For Each dr As DataRow In SettingsBLL.Fill("SELECT HOSPITALDECIMAL FROM HOSPITAL").Rows
                lst.Add(New HospitalDto With {.HospitalDecimal = CInt(dr(0))})
            Next
            Return lst
        End Function

    End Class

End Namespace
