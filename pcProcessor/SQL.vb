' Fills DataSets from a SQL Server database through OleDb: referrals for one patient and
' practitioner, and appointments from today up to a number of days ahead, skipping practitioners
' listed in processor.m_OmitPractitioners. Both query methods get their connection string from
' sbuildMDW3ConnectionString after adding parameters, and let Fill open the connection. On failure
' they publish the exception and raise error 2000. Separate helpers build a Jet connection string
' for a database file under processor.gsPath and write dates as Jet literals.
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Imports HCN
Imports MDW
Imports System.IO

Public Module SQL
    Public Function getReferralsDS(ByVal patientID As String, ByVal Practitioner As String) As DataSet

        ' This routine populates a dataset containing known referrals to the provider
        ' Dataset oReferrals contains
        ' 1 oReferrals.Tables("Referrals") is the data table created by the routine.
        Dim lconapp As New OleDb.OleDbConnection
        Dim oReferrals As New DataSet
        Dim myCommand As OleDb.OleDbDataAdapter
        Dim mysql As String = ""

        Try
            mysql = " SELECT RefID, PatientNo, RefDrID, Name, ProvNo, Address, RefDate, Period, NonStdText, RefToDate, RefToDr, LockID, Deleted, DTS, UserID, RefType, DVA_REPORT_ISSUED, ROW_VERSION, REF_HIST.RefType"
            mysql = mysql & " FROM REF_HIST "
            mysql = mysql + " WHERE (PatientNo = ?) AND (RefToDr = ?)  "
            ' OleDb binds ? placeholders by position, not by name, so the parameters must be added
            ' in WHERE-clause order: patient number first, then the referred-to doctor.
            myCommand = New OleDb.OleDbDataAdapter(mysql, lconapp)
            myCommand.SelectCommand.Parameters.AddWithValue("@PatientNo", patientID)
            myCommand.SelectCommand.Parameters.AddWithValue("@RefToDr", Practitioner)
            lconapp.ConnectionString = sbuildMDW3ConnectionString(0)
            ' Fill opens the closed connection and closes it again afterwards, so the Close in
            ' Finally only matters if Fill fails partway.
            myCommand.Fill(oReferrals, "Referrals")
            Return oReferrals
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Err.Raise throws, so callers get error 2000 carrying the original message and the
            ' Return below is not reached.
            Err.Raise(2000, "getReferralsDS", "SQL Error in Populate Dataset - " & ex.Message)
            Return oReferrals
        Finally
            lconapp.Close()
        End Try

    End Function
    Public Function populateAppointmentDS(ByVal AppointmentDays As Integer, Optional ByVal ConfigurationId As Integer = 0) As DataSet
        Dim lconapp As New OleDb.OleDbConnection
        Dim oAppointments As New DataSet
        Dim myCommand As OleDb.OleDbDataAdapter
        Dim mysql As String = ""

        Dim Drs As String()
        Dim Dr As String
        Dim omitParams As New List(Of String)
        Dim dateToday As Date = Date.Today
        Dim ApptDate As Date
        ' The upper bound is midnight at the start of the target day, so with AppointmentDays = 7
        ' on day 10 it admits appointments up to day 17 at 00:00, not later that day.
        ApptDate = dateToday.AddDays(AppointmentDays)
        Dim bAddComma As Boolean
        bAddComma = False
        Try

            mysql = "  SELECT APPT.Descrip, APPT.[When], APPT.DTS, APPT.[User], DOCTOR.DoctorCode AS WithDr, APPT.PatientID, APPT.PractitionerID, APPT.UR_No "
            mysql = mysql & " FROM APPT INNER JOIN  DOCTOR ON APPT.PractitionerID = DOCTOR.DoctorID "
            ' Flag values 64 and 96 are excluded. The date bounds go into the SQL as text with
            ' unpadded month and day and are converted on the server.
            mysql = mysql + " WHERE (flag <> '64' AND flag <> '96') AND (DOCTOR.RefRequired = 'Y') AND (APPT.[When] <= CONVERT(DATETIME, '" & ApptDate.Year.ToString & "-" & ApptDate.Month.ToString & "-" & ApptDate.Day.ToString & " 00:00:00', 102))"
            mysql = mysql + " AND (APPT.[When] >= CONVERT(DATETIME, '" & Date.Now.Year.ToString & "-" & Date.Now.Month.ToString & "-" & Date.Now.Day.ToString & " 00:00:00', 102)) "
            ' An unset or empty omit list adds no practitioner filter.
            If IsNothing(processor.m_OmitPractitioners) Or processor.m_OmitPractitioners = "" Then
            Else
                mysql = mysql + " AND (DOCTOR.DoctorCode NOT IN ("
                ' Trimming a trailing slash stops Split from yielding an empty code. For example,
                ' "AB/CD/" becomes "AB/CD", giving "NOT IN (?, ?)" with AB and CD. The trimmed
                ' value is written back to the shared processor field.
                If processor.m_OmitPractitioners.EndsWith("/") Then
                    processor.m_OmitPractitioners = processor.m_OmitPractitioners.Substring(0, processor.m_OmitPractitioners.Length - 1)
                End If
                Drs = processor.m_OmitPractitioners.Split("/")
                For Each Dr In Drs
                    If bAddComma = True Then
                        mysql = mysql + ", "
                    End If
                    mysql = mysql + "? "
                    omitParams.Add(Dr)
                    bAddComma = True
                Next
                mysql = mysql + " )) "
            End If
            ' Rows are grouped by the day part of DTS as mm/dd/yyyy text, descending, then ordered
            ' by appointment time.
            mysql = mysql + " ORDER BY CONVERT(varchar, APPT.DTS, 101) DESC, APPT.[When]"
            myCommand = New OleDb.OleDbDataAdapter(mysql, lconapp)
            For Each Dr In omitParams
                ' Names such as @DoctorCode0 and @DoctorCode1 only keep the parameters distinct.
                ' Values bind in list order, matching the ? marks added above.
                myCommand.SelectCommand.Parameters.AddWithValue("@DoctorCode" & myCommand.SelectCommand.Parameters.Count.ToString, Dr)
            Next
            lconapp.ConnectionString = sbuildMDW3ConnectionString(ConfigurationId)
            myCommand.Fill(oAppointments, "Appointments")
            Return oAppointments
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Raise(2000, "populateAppointmentDS", "SQL Error in Populate Dataset - " & ex.Message)
            Return oAppointments
        Finally
            lconapp.Close()
        End Try
    End Function

    Public Function sbuildMDW3ConnectionString(configurationId As Integer) As String
        Dim oMDW As New MDW.MDW
        Dim sDbPath As String
        Dim oHcn As New HCN.HCN
        Dim sResult As String
        ' A zero or negative id takes the path from MDW. getReferralsDS always passes 0, and so
        ' does populateAppointmentDS when it gets no ConfigurationId.
        If configurationId > 0 Then
            sDbPath = oHcn.HCNDbPath(configurationId)
        Else
            sDbPath = oMDW.MDDbPath
        End If
        ' Only the data source varies. Authentication is integrated Windows security and the
        ' catalog is always HCN.
        sResult = "Provider=SQLOLEDB.1;Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=HCN;Data Source=" & sDbPath
        sResult = sResult & ";Use Procedure for Prepare=1;Auto Translate=True;Packet Size=4096;Use Encryption for Data=False;Tag with column collation when possible=False"

        Return sResult
    End Function

    Public Function sBuildConnectionString() As String
        ' Uses the database file combined from processor.gsPath and processor.gsDatabase.
        Return sBuildConnectionString(sCurrentDatabase)
    End Function
    ''' <summary>
    ''' The OleDb connection string for the Jet (Access) database file at that path, the form whose
    ''' date literals sBuildDBDate writes.
    ''' </summary>
    Public Function sBuildConnectionString(ByVal database As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
    End Function
    Public Function sBuildDBDate(ByVal dbDate As Date) As String
        ' A Date compared with Nothing tests for the type's default value, so an unset date
        ' becomes an unquoted NULL. Other dates become {M/D/YYYY} with unpadded month and day.
        If dbDate = Nothing Then
            Return "NULL"
        Else
            Return "{" + dbDate.Month.ToString + "/" + dbDate.Day.ToString + "/" + dbDate.Year.ToString + "}"
        End If
    End Function
    Public Function sCurrentDatabase() As String
        Return Path.Combine(processor.gsPath, processor.gsDatabase)
    End Function

End Module
