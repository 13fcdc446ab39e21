Imports System.IO
Imports System.Xml.Linq
Imports Npgsql

''' <summary>
''' The tests' own rows in the page's database (its connection string in src/Web.config): two departments with a
''' doctor each, and patient TP1 with a visit to each doctor (prescriptions and other advice) and a tele advice.
''' </summary>
Public Module TestDatabase

    ''' <summary>
    ''' The src folder of the site, found by climbing from the test output folder. The error log
    ''' path is built from it.
    ''' </summary>
    Public ReadOnly SiteRoot As String = FindSiteRoot(AppDomain.CurrentDomain.BaseDirectory)
    ''' <summary>
    ''' Takes the DefaultConnection string from src/Web.config, the same entry that DataAccess reads
    ''' through ConfigurationManager. First throws when there is no such entry.
    ''' </summary>
    Private ReadOnly ConnectionString As String = XDocument.Load(Path.Combine(SiteRoot, "Web.config")).Descendants("add") _
        .First(Function(e) CStr(e.Attribute("name")) = "DefaultConnection").Attribute("connectionString").Value

    ''' <summary>
    ''' Climbs parent folders until one holds src/Web.config. The trailing separator is trimmed
    ''' first, since GetDirectoryName of a path ending in a separator returns that same folder, not
    ''' its parent.
    ''' </summary>
    Private Function FindSiteRoot(ByVal folder As String) As String
        Do Until File.Exists(Path.Combine(folder, "src", "Web.config"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "src")
    End Function

    ''' <summary>
    ''' Opens one connection per call and names the values p0, p1, ... in order. Unlike DataAccess,
    ''' it passes each value as given, without turning Nothing into DBNull. Returns the first column
    ''' of the first row.
    ''' </summary>
    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection(ConnectionString), command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Counts the patient's entries whose ENT_DATE falls on or after the database's current date,
    ''' which is what a save during the test adds.
    ''' </summary>
    Public Function TeleAdviceCount() As Long
        Return CLng(Scalar("SELECT count(*) FROM OPMEDICINE_ENTRY WHERE PT_NO = 'TP1' AND ENT_DATE >= current_date"))
    End Function

    ''' <summary>Lays the tests' rows anew, dropping what earlier tests saved.</summary>
    Public Sub Reset()
        ' Runs as one multi-statement command. Rows that refer to others by key are deleted
        ' before, and inserted after, the rows they refer to. The DOCTOR and OPVISIT inserts give
        ' values by column position. The first visit holds a multi-frequency prescription with two
        ' OPMULTIDOSAGE lines and an external medicine.
        Scalar("DELETE FROM OPMEDICINE_ENTRY WHERE PT_NO = 'TP1';
            DELETE FROM OPMULTIDOSAGE WHERE OPN_KEY LIKE 'TV%'; DELETE FROM OPPRESCRIPTION WHERE OPN_KEY LIKE 'TV%';
            DELETE FROM OPVISIT WHERE PT_NO = 'TP1'; DELETE FROM PATIENT WHERE PT_NO = 'TP1';
            DELETE FROM DOCTOR WHERE DOCODE IN ('TD1', 'TD2'); DELETE FROM DEPARTMENT WHERE DEPT_CODE IN ('TDA', 'TDB');
            INSERT INTO DEPARTMENT VALUES ('TDA', 'Test Medicine'), ('TDB', 'Test Surgery');
            INSERT INTO DOCTOR VALUES ('TD1', 'Test Doctor One', 'Dr.', 'MBBS', 'Testing', 'TDA'),
                ('TD2', 'Test Doctor Two', 'Dr.', 'MS', 'Surgery', 'TDB');
            INSERT INTO PATIENT (PT_NO, PTC_TITLE, PTC_PTNAME, PTC_SEX, PTD_DOB, PTC_EMAIL, PTC_MOBILE)
                VALUES ('TP1', 'Mr.', 'Test Patient', 'M', '1990-01-01', 'test.patient@mail.example', '9811100000');
            INSERT INTO OPVISIT VALUES ('TV1', 'TP1', 'TD1', '2026-01-10 10:00', 'Keep BP <140/90'),
                ('TV2', 'TP1', 'TD2', '2026-02-10 10:00', 'Surgery advice');
            INSERT INTO OPPRESCRIPTION (OPN_KEY, SLNO, ITEM_CODE, EXT_MED_CODE, EXTERNAL_MEDICINE, GENERIC_NAME, MEDICINE_NAME,
                    UOM, DOSAGE, FREQUENCY, PERIOD, PERIOD_TYPE, MULTIPLE_FREQ)
                VALUES ('TV1', 1, 'TI1', NULL, 'N', 'PREDNISOLONE', 'PRED 10', 'TABLET', 0, NULL, NULL, NULL, true),
                ('TV1', 2, NULL, 'TE1', 'Y', 'ZINC', 'ZINCOVIT', 'TABLET', 1, '0-0-1', 10, 'Days', false),
                ('TV2', 1, 'TI2', NULL, NULL, 'IBUPROFEN', 'BRUFEN 400', 'TABLET', 1, '1-0-1', 3, 'Days', false);
            INSERT INTO OPMULTIDOSAGE (OPN_KEY, SLNO, ITEM_CODE, DOSE, FREQUENCY, PERIOD, PERIOD_TYPE)
                VALUES ('TV1', 1, 'TI1', 2, '1-0-1', 3, 'Days'), ('TV1', 2, 'TI1', 1, '1-0-0', 4, 'Weeks');
            INSERT INTO OPMEDICINE_ENTRY (PT_NO, DOCODE, ADV_TYPE, MED_DESC, CALL_DATE, ENT_DATE)
                VALUES ('TP1', 'TD1', 'T', 'Earlier tele advice', '2026-03-01 09:30', '2026-03-01 09:45');")
    End Sub

End Module
