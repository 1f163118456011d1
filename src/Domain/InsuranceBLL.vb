Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class InsuranceBLL

        ''' <summary>
        ''' The patient's insurance policies. Only the patient number is used here.
        ''' </summary>
        Public Function LoadInsuranceDetails(ByVal patientNo As String, ByVal ipNo As String) As DataTable
            ' The LEFT JOINs keep a policy even when its company, TPA or policy master row is
            ' missing; those columns then come back as DBNull. Rows are ordered by ins_slno, so
            ' the last row has the highest serial. ind_pto comes back as day/month/year text, not
            ' as a date.
            Return New ClassDbFunctions().GetDataTable(
                "SELECT pi.ins_slno, ic.inscompany, po.poc_name AS policyname, pi.ins_policyno, t.tpaname, pi.po_code, pi.in_code, pi.tp_code, po.poc_type, to_char(pi.ind_pto, 'DD/MM/YYYY') AS ind_pto " &
                "FROM patient_insurance pi LEFT JOIN ins_company ic ON ic.in_code = pi.in_code LEFT JOIN tpa t ON t.tp_code = pi.tp_code LEFT JOIN policy po ON po.po_code = pi.po_code " &
                "WHERE pi.pt_no = @p0 ORDER BY pi.ins_slno", patientNo)
        End Function

        ''' <summary>
        ''' The beds. The page passes an empty bed code.
        ''' </summary>
        Public Function GetBedDetails(ByVal bedCode As String) As DataTable
            ' The query takes no parameter, so every bed comes back, ordered by bd_code, whatever
            ' bedCode holds.
            Return New ClassDbFunctions().GetDataTable("SELECT bdc_no, bd_code FROM bed ORDER BY bd_code")
        End Function

        ''' <summary>
        ''' The bed of the patient's current admission.
        ''' </summary>
        Public Function GetRespectiveBedDetails(ByVal patientNo As String) As DataTable
            ' Only an admission with no discharge date counts as current. A patient with no open
            ' admission gives an empty table; one with several gives several rows.
            Return New ClassDbFunctions().GetDataTable("SELECT b.bdc_no, b.bd_code FROM admission a JOIN bed b ON b.bd_code = a.bd_code WHERE a.pt_no = @p0 AND a.discharge_date IS NULL", patientNo)
        End Function

        Public Function GetAssessmentDetails(ByVal assessmentNo As String) As DataTable
            ' tpa and ins_company are both joined on pac_asstpainscode. The same code therefore
            ' fills tpa_name when it is a TPA code and inc_desc when it is a company code. A code
            ' matching neither leaves both DBNull. In the tests, A100 fills only the company and
            ' A103 only the TPA.
            Return New ClassDbFunctions().GetDataTable(
                "SELECT a.pt_no, a.pan_estamount, po.poc_name, a.po_code, a.ins_policyno, po.poc_type, t.tpaname AS tpa_name, a.pac_asstpainscode, ic.inscompany AS inc_desc " &
                "FROM assessment a LEFT JOIN policy po ON po.po_code = a.po_code LEFT JOIN tpa t ON t.tp_code = a.pac_asstpainscode LEFT JOIN ins_company ic ON ic.in_code = a.pac_asstpainscode " &
                "WHERE a.pa_no = @p0", assessmentNo)
        End Function

        ''' <summary>
        ''' Stores one pre-approval request; True when it is stored.
        ''' </summary>
        Public Function SaveInsurencePreRequest(ByVal dto As InsurancePreRequestMasterDto) As Boolean
            ' True only when exactly one row is inserted. NULLIF turns an empty NoOfDays, BedCode
            ' or Ins_slno into NULL before any cast, so an empty days box is stored as NULL and
            ' "4" as 4. Text that is not a number makes the cast fail, and the call throws.
            Return New ClassDbFunctions().ExecuteNonQuery(
                "INSERT INTO ins_prerequest (pt_no, in_code, tp_code, po_code, ins_policyno, poc_type, req_amount, remarks, user_code, status, req_date, reason, do_code, no_of_days, bd_code, pt_type, ins_slno) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, CAST(NULLIF(@p13, '') AS integer), NULLIF(@p14, ''), @p15, CAST(NULLIF(@p16, '') AS integer))",
                dto.PatientNo, dto.InsuranceCode, dto.TpaCode, dto.PolicyCode, dto.PolicyNo, dto.PolicyType, dto.PreReqAmount, dto.PreReqRemarks, dto.PreReqUser, dto.PreReqStatus,
                dto.PreReqDate, dto.Reason, dto.DoctorCode, dto.NoOfDays, dto.BedCode, dto.Type, dto.Ins_slno) = 1
        End Function

    End Class

End Namespace
