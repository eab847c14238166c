Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' The out/in entries of in-patients: an entry is pending ("P") while the patient is out,
    ''' and "A" once the patient is back in.
    ''' </summary>
    Public Class NSPatientTrackingEntryBLL

        ''' <summary>
        ''' Returns every shift location under the aliases SlnSlno and SlnDesc, ordered by serial
        ''' number.
        ''' </summary>
        Public Function GetIPShiftLocation() As DataTable
            Return FillTable("SELECT sln_slno AS ""SlnSlno"", sln_desc AS ""SlnDesc"" FROM shift_location ORDER BY sln_slno")
        End Function

        ''' <summary>
        ''' Lists every entry of the dto's IP, pending and closed, with the oldest serial number
        ''' first; IpNo is the only field of the dto it reads.
        ''' </summary>
        Public Function GetDtPatientShiftMast(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto) As DataTable
            Return FillTable("SELECT sm_out_date AS ""SMOutDate"", sm_out_reason AS ""SMOutReason"", sm_in_out_status AS ""SMInOutStatus"", sm_in_date AS ""SMIndate"" " &
                             "FROM patient_shift_mast WHERE sm_ip_no = @IpNo ORDER BY sm_slno",
                             New NpgsqlParameter("IpNo", _NSPatientTrackingEntryDto.IpNo))
        End Function

        ''' <summary>
        ''' Fills the dto with the IP's pending entry and its locations; without one, its status
        ''' stays unset.
        ''' </summary>
        Public Function CheckPatientIsOut(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto) As NSPatientTrackingEntryDto
            ' Only the newest pending entry is loaded: when more than one 'P' row exists for the
            ' IP, ORDER BY sm_slno DESC LIMIT 1 keeps the one with the highest serial number.
            Dim dtPending As DataTable = FillTable("SELECT sm_slno, sm_out_date, sm_out_reason, sm_in_out_status FROM patient_shift_mast " &
                                                   "WHERE sm_ip_no = @IpNo AND sm_in_out_status = 'P' ORDER BY sm_slno DESC LIMIT 1",
                                                   New NpgsqlParameter("IpNo", _NSPatientTrackingEntryDto.IpNo))
            If dtPending.Rows.Count > 0 Then
                Dim drPending As DataRow = dtPending.Rows(0)
                ' The row values are Object and convert to the dto's property types on assignment;
                ' for example, the status text 'P' becomes the Char 'P'.
                _NSPatientTrackingEntryDto.ShiftMastSlNo = drPending("sm_slno")
                _NSPatientTrackingEntryDto.ShiftMastOutDate = drPending("sm_out_date")
                _NSPatientTrackingEntryDto.ShiftMastOutReason = drPending("sm_out_reason")
                _NSPatientTrackingEntryDto.ShiftMastInOutStatus = drPending("sm_in_out_status")
                ' Reads the entry's locations by the serial number just stored in the dto, in
                ' sd_cnt order, and appends them to ShiftDetlList. Items already in the list stay
                ' ahead of them.
                Dim dtLocations As DataTable = FillTable("SELECT sln_slno, sd_cnt FROM patient_shift_detl WHERE sm_slno = @SlNo ORDER BY sd_cnt",
                                                         New NpgsqlParameter("SlNo", _NSPatientTrackingEntryDto.ShiftMastSlNo))
                For Each drLocation As DataRow In dtLocations.Rows
                    _NSPatientTrackingEntryDto.ShiftDetlList.Add(New NSPatShiftPostDetl With {.LocSlNo = drLocation("sln_slno"), .ShiftDetlCnt = drLocation("sd_cnt")})
                Next
            End If
            ' The instance the caller passed is returned, changed in place.
            Return _NSPatientTrackingEntryDto
        End Function

        ''' <summary>
        ''' Inserts the master row and its locations in one transaction. The key from RETURNING is
        ''' stored in the dto before SaveLocations runs, because every location row is inserted with
        ''' ShiftMastSlNo. If any insert fails, nothing is kept, yet the dto may still hold the
        ''' rolled-back key.
        ''' </summary>
        Public Function SavePatientShiftOut(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto) As Boolean
            Return RunInTransaction("SavePatientShiftOut",
                Sub(conn, tran)
                    ' The Char fields go through CStr, so the out flag and status are sent as
                    ' one-character strings.
                    _NSPatientTrackingEntryDto.ShiftMastSlNo = ExecuteScalar(
                        "INSERT INTO patient_shift_mast (sm_ip_no, sm_bed_code, sm_doc_code, sm_user_code, sm_out, sm_out_date, sm_out_reason, sm_in_out_status) " &
                        "VALUES (@IpNo, @BedCode, @DocCode, @UserCode, @Out, @OutDate, @OutReason, @Status) RETURNING sm_slno", conn, tran,
                        New NpgsqlParameter("IpNo", _NSPatientTrackingEntryDto.IpNo),
                        New NpgsqlParameter("BedCode", _NSPatientTrackingEntryDto.BedCode),
                        New NpgsqlParameter("DocCode", _NSPatientTrackingEntryDto.DocCode),
                        New NpgsqlParameter("UserCode", _NSPatientTrackingEntryDto.UserCode),
                        New NpgsqlParameter("Out", CStr(_NSPatientTrackingEntryDto.ShiftMastOut)),
                        New NpgsqlParameter("OutDate", _NSPatientTrackingEntryDto.ShiftMastOutDate),
                        New NpgsqlParameter("OutReason", _NSPatientTrackingEntryDto.ShiftMastOutReason),
                        New NpgsqlParameter("Status", CStr(_NSPatientTrackingEntryDto.ShiftMastInOutStatus)))
                    SaveLocations(_NSPatientTrackingEntryDto, conn, tran)
                End Sub)
        End Function

        ''' <summary>
        ''' Edits a pending entry. It updates the out date and reason, then replaces the locations
        ''' by deleting them all and inserting the dto's list again, so the stored rows follow the
        ''' new list. The status is left as it is, and a ShiftMastSlNo that matches no row changes
        ''' nothing without failing.
        ''' </summary>
        Public Function UpdatePatientShiftOut(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto) As Boolean
            Return RunInTransaction("UpdatePatientShiftOut",
                Sub(conn, tran)
                    ExecuteScalar("UPDATE patient_shift_mast SET sm_out_date = @OutDate, sm_out_reason = @OutReason WHERE sm_slno = @SlNo", conn, tran,
                                  New NpgsqlParameter("OutDate", _NSPatientTrackingEntryDto.ShiftMastOutDate),
                                  New NpgsqlParameter("OutReason", _NSPatientTrackingEntryDto.ShiftMastOutReason),
                                  New NpgsqlParameter("SlNo", _NSPatientTrackingEntryDto.ShiftMastSlNo))
                    ' The delete must run before SaveLocations, or the old location rows would
                    ' stay beside the new ones.
                    ExecuteScalar("DELETE FROM patient_shift_detl WHERE sm_slno = @SlNo", conn, tran,
                                  New NpgsqlParameter("SlNo", _NSPatientTrackingEntryDto.ShiftMastSlNo))
                    SaveLocations(_NSPatientTrackingEntryDto, conn, tran)
                End Sub)
        End Function

        ''' <summary>
        ''' Closes the entry: its in date, its in reason (carried in ShiftMastOutReason) and status.
        ''' </summary>
        Public Function SavePatientShiftIn(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto) As Boolean
            ' Only the master row changes, and the entry's location rows stay as stored. The dto
            ' must carry the entry's ShiftMastSlNo, as CheckPatientIsOut sets it.
            Return RunInTransaction("SavePatientShiftIn",
                Sub(conn, tran)
                    ExecuteScalar("UPDATE patient_shift_mast SET sm_in_date = @InDate, sm_in_reason = @InReason, sm_in_out_status = @Status WHERE sm_slno = @SlNo", conn, tran,
                                  New NpgsqlParameter("InDate", _NSPatientTrackingEntryDto.ShiftMastInDate),
                                  New NpgsqlParameter("InReason", _NSPatientTrackingEntryDto.ShiftMastOutReason),
                                  New NpgsqlParameter("Status", CStr(_NSPatientTrackingEntryDto.ShiftMastInOutStatus)),
                                  New NpgsqlParameter("SlNo", _NSPatientTrackingEntryDto.ShiftMastSlNo))
                End Sub)
        End Function

        ''' <summary>
        ''' Inserts one row per location on the caller's connection and transaction, so they commit
        ''' or roll back together with the master row. An empty list inserts nothing.
        ''' </summary>
        Private Sub SaveLocations(ByVal _NSPatientTrackingEntryDto As NSPatientTrackingEntryDto, ByVal conn As NpgsqlConnection, ByVal tran As NpgsqlTransaction)
            For Each Locationdetl As NSPatShiftPostDetl In _NSPatientTrackingEntryDto.ShiftDetlList
                ExecuteScalar("INSERT INTO patient_shift_detl (sm_slno, sd_cnt, sln_slno) VALUES (@SlNo, @Cnt, @LocSlNo)", conn, tran,
                              New NpgsqlParameter("SlNo", _NSPatientTrackingEntryDto.ShiftMastSlNo),
                              New NpgsqlParameter("Cnt", Locationdetl.ShiftDetlCnt),
                              New NpgsqlParameter("LocSlNo", Locationdetl.LocSlNo))
            Next
        End Sub

    End Class

End Namespace
