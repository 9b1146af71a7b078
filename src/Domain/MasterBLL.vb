Namespace Cylaza.Sysatro.CAS.Domain
    Public Class PatientBLL
        'PT_NO holds patient numbers as eight digits, zero padded.
        Public Function PatientNumberConvert(ByVal PtNo As String) As String
            ' A number made only of digits is left-padded to eight, so "3" becomes "00000003".
            ' Longer numbers stay as they are. Anything else, including "", is only uppercased.
            If PtNo <> "" AndAlso PtNo.All(AddressOf Char.IsDigit) Then Return PtNo.PadLeft(8, "0"c)
            Return PtNo.ToUpper()
        End Function
    End Class

    Public Class HospitalSettings
        Public Property HospitalDecimal As Integer
    End Class

    Public Class IndentBLL
        'The settings of the signed-in hospital.
        Public Function GetHospitalSettings() As HospitalSettings
            ' The hospital code comes from Session("HoCode"). If no row matches, ExecuteScalar
            ' gives Nothing and CInt turns that into 0.
            Return New HospitalSettings With {
                .HospitalDecimal = CInt(GetScalar("SELECT ho_decimal FROM hospital WHERE ho_code = @p0", CStr(HttpContext.Current.Session("HoCode"))))}
        End Function
    End Class

    ''' <summary>
    ''' The three counter BLLs below differ only in the type code they pass here.
    ''' </summary>
    Friend Module Counters
        'The hospital's counters of a type: C cash, O OP, I IP.
        Function GetCounters(ByVal HoCode As String, ByVal CnType As String) As DataTable
            Return GetTable("SELECT cn_code, cnc_desc FROM counter WHERE ho_code = @p0 AND cn_type = @p1 ORDER BY cn_code", HoCode, CnType)
        End Function
    End Module

    Public Class InsuranceBLL
        Public Function GetCounters(ByVal HoCode As String) As DataTable
            Return Counters.GetCounters(HoCode, "C")
        End Function
    End Class

    Public Class OPAdvanceBLL
        Public Function GetCounter(ByVal HoCode As String) As DataTable
            Return GetCounters(HoCode, "O")
        End Function
    End Class

    Public Class IPAdmissionBLL
        Public Function GetCounter(ByVal HoCode As String) As DataTable
            Return GetCounters(HoCode, "I")
        End Function
    End Class

    Public Class PharmacyBLL
        Public Function GetOutlets(ByVal HoCode As String) As DataTable
            ' The outlet name is aliased to phc_name here and to bcc_desc in BillingBLL, so each
            ' caller binds its own column name over the same outlet table.
            Return GetTable("SELECT ou_code, ou_name AS phc_name FROM outlet WHERE ho_code = @p0 AND ou_type = 'PH' ORDER BY ou_code", HoCode)
        End Function
    End Class

    Public Class BillingBLL
        Public Function GetOutlets(ByVal HoCode As String) As DataTable
            Return GetTable("SELECT ou_code, ou_name AS bcc_desc FROM outlet WHERE ho_code = @p0 AND ou_type = 'LB' ORDER BY ou_code", HoCode)
        End Function
    End Class
End Namespace
