Namespace Cylaza.Sysatro.CAS.Core

    Public Class InPatientBLL

        ''' <summary>
        ''' The in-patient's admission, age, ward, bed and doctor, in one row.
        ''' </summary>
        Public Function GetInPatientInfo(ByVal sIpNo As String) As DataTable
            ' The aliases are quoted so the table's columns keep this exact mixed case, because
            ' PostgreSQL folds unquoted names to lower case and callers read the row by these
            ' names. An IP number with no row gives an empty table, not an error.
            Return FillTable("SELECT admit_date AS ""AdmitDate"", gender AS ""Gender"", year_age AS ""YearAge"", month_age AS ""MonthAge"", day_age AS ""DayAge"", " &
                             "patient_name AS ""PatientName"", nursing_station AS ""NursingStation"", room_type AS ""RoomType"", rmc_desc AS ""RMC_DESC"", " &
                             "bed_no AS ""BedNo"", bed_code AS ""BedCode"", do_code AS ""DoCode"", doctor_name AS ""DoctorName"" FROM in_patient WHERE ip_no = @IpNo",
                             New NpgsqlParameter("IpNo", sIpNo))
        End Function

    End Class

End Namespace
