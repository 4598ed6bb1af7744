' Brings a SQL Server Compact database up to a declared schema by replaying ordered version steps
' against it. DoUpgradeDatabase reads the stored version through SQL supplied in an
' UpgradeDatabase and applies each UpgradeVersion above it in ascending order. After each step it
' writes the new version back, so a failure leaves the last completed version recorded. A version
' step holds UpgradeTable and UpgradeProc entries. A table entry compares its UpgradeField
' definitions with INFORMATION_SCHEMA, creating, adding or altering columns, then applies its
' UpgradeRecord rows, while a procedure entry runs caller code. All work shares one connection
' that stays open for the whole run.
Imports System.Data.SqlServerCe
Imports System.Linq

Namespace Valtatia.NexusMobilityAddon
Public Module mdlUpgrade
    ''' <summary>
    ''' Checks the version of this database and upgrades by applying the correct pathway to this version
    ''' </summary>
    ''' <param name="strConnectionString">DB Connection String</param>
    ''' <param name="udDatabase">Object defining the structure of the database upgrade</param>
    Public Sub DoUpgradeDatabase(ByVal strConnectionString As String, ByVal udDatabase As UpgradeDatabase)
        ' This single connection is handed to every helper and to each UpgradeProc, so all
        ' commands run on it one after another.
        Using cnnCurrent As New SqlCeConnection(strConnectionString)
            'Open connection
            cnnCurrent.Open()

            'Get database version
            Dim vVersion As Version
            Try
                vVersion = GetDatabaseVersion(cnnCurrent, udDatabase)
            Catch exDBVersion As Exception
                vVersion = New Version(0, 0, 0, 0)
            End Try

            'Loop through upgrades
            For Each uvVersion In (From uvVersions As UpgradeVersion In udDatabase.Versions Order By uvVersions.Version)
                If uvVersion.Version > vVersion Then
                    'Apply upgrade
                    ApplyUpgradeUpgrade(cnnCurrent, uvVersion)

                    'Increment version number
                    vVersion = uvVersion.Version

                    'Write version number to database
                    SetDatabaseVersion(cnnCurrent, udDatabase, vVersion)
                End If

            Next

            'Close the connection
            cnnCurrent.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the caller's SelectVersionSql and takes the first column of the first row as version
    ''' text, for example 1.2.3. No row or a NULL gives 0.0.0.0. Unparsable text throws here, and
    ''' DoUpgradeDatabase turns that into 0.0.0.0.
    ''' </summary>
    Private Function GetDatabaseVersion(ByVal scConnection As SqlCeConnection, ByVal udDatabase As UpgradeDatabase) As Version
        Using scCommand As New SqlCeCommand(udDatabase.SelectVersionSql, scConnection)
            'Pull version number
            Dim objResult As Object = scCommand.ExecuteScalar

            'Test for null result
            If (objResult Is Nothing) OrElse (TypeOf objResult Is DBNull) Then Return New Version(0, 0, 0, 0)

            'Cast version number to version
            Return New Version(CStr(objResult))
        End Using
    End Function

    Private Sub SetDatabaseVersion(ByVal scConnection As SqlCeConnection, ByVal udDatabase As UpgradeDatabase, ByVal vVersion As Version)
        Using scTransaction As SqlCeTransaction = scConnection.BeginTransaction
            'Try updating record first
            Dim intRowsUpdated As Integer
            Using scUpdateCommand As New SqlCeCommand(udDatabase.UpdateVersionSql, scConnection, scTransaction)
                scUpdateCommand.Parameters.AddWithValue("@Value", vVersion.ToString)
                intRowsUpdated = scUpdateCommand.ExecuteNonQuery
            End Using

            'If the update failed, insert the version number
            If intRowsUpdated = 0 Then
                ' Zero updated rows, as on a database that has never stored a version, is the only
                ' case that reaches the insert.
                Using scInsertCommand As New SqlCeCommand(udDatabase.InsertVersionSql, scConnection, scTransaction)
                    scInsertCommand.Parameters.AddWithValue("@Value", vVersion.ToString)
                    intRowsUpdated = scInsertCommand.ExecuteNonQuery
                End Using
            End If

            'Commit
            scTransaction.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Applies one version's entries in array order. The table list is read once, before any entry
    ''' runs, so it reflects the schema as it stood when this version began.
    ''' </summary>
    Private Sub ApplyUpgradeUpgrade(ByVal scConnection As SqlCeConnection, ByVal uvVersion As UpgradeVersion)
        'Get list of tables
        Dim lstTables As List(Of String) = GetListOfTables(scConnection)

        'Loop through upgrades
        Dim dtTableDescription As DataTable
        ' Entries are dispatched on their runtime type; an entry that is neither an UpgradeTable
        ' nor an UpgradeProc is passed over without any action.
        For Each ueVersion As UpgradeEntryVersion In uvVersion.Upgrades

            'Test for table
            If TypeOf ueVersion Is UpgradeTable Then
                Dim utTable As UpgradeTable = CType(ueVersion, UpgradeTable)

                'Test for existing table
                If lstTables.Contains(utTable.TableName) Then
                    'Get table description
                    dtTableDescription = GetTableDescription(scConnection, utTable.TableName)

                    'Check against upgrades
                    For Each ueUpgradeEntry As UpgradeEntryTable In utTable.Upgrades

                        'Test for field
                        If TypeOf ueUpgradeEntry Is UpgradeField Then
                            ' The column is found by name among the description rows. A column
                            ' that exists but differs is altered, a missing one is added, and a
                            ' matching one is left alone. Because the description joins to index
                            ' entries, a column in several indexes yields several rows, and only
                            ' the first is compared.
                            Dim ufField As UpgradeField = CType(ueUpgradeEntry, UpgradeField)

                            'First, check if the column exists
                            Dim drColDef() As DataRow = dtTableDescription.Select("name = '" & ufField.FieldName & "'")

                            'Check if array has been filled
                            If Not drColDef Is Nothing AndAlso drColDef.Length > 0 Then
                                'We have found a field...test it against the database
                                If Not ufField.CompareColumn(drColDef(0)) Then AlterTableField(scConnection, utTable.TableName, ufField)

                            Else
                                'We have found no field. Add it
                                AddTableField(scConnection, utTable.TableName, ufField)
                            End If

                        End If
                    Next
                Else
                    'We have found no table. Add one
                    AddTable(scConnection, utTable)
                End If


                'Loop through table values
                For Each ueUpgradeEntry As UpgradeEntryTable In utTable.Upgrades
                    'Test for record
                    If TypeOf ueUpgradeEntry Is UpgradeRecord Then
                        ' Records are applied after the field pass, whether the table already
                        ' existed or was just created, so a column added above can already be
                        ' written here.
                        Dim urRecord As UpgradeRecord = CType(ueUpgradeEntry, UpgradeRecord)

                        'Alter/create value
                        AlterTableValue(scConnection, utTable.TableName, urRecord)
                    End If
                Next

            ElseIf TypeOf ueVersion Is UpgradeProc Then
                ' The procedure runs on the shared connection at its declared position among this
                ' version's entries, so it sees every change made by the entries before it.
                Dim upProc As UpgradeProc = CType(ueVersion, UpgradeProc)

                'Run procedure
                upProc.Run(scConnection)
            End If
        Next
    End Sub

#Region "Database Reading Helpers"
    ''' <summary>
    ''' Collects the name of every table in INFORMATION_SCHEMA.TABLES. Callers test membership with
    ''' List.Contains, which is case-sensitive, so an UpgradeTable name must match the stored case
    ''' exactly.
    ''' </summary>
    Private Function GetListOfTables(ByVal scConnection As SqlCeConnection) As List(Of String)
        Dim lstTables As New List(Of String)

        'SQL query to pull list of tables
        Const strListOfTables As String = "SELECT table_name FROM INFORMATION_SCHEMA.TABLES"

        'Execute the command
        Using scCommand As New SqlCeCommand(strListOfTables, scConnection)

            'Read this into the table
            Dim scReader As SqlCeDataReader = scCommand.ExecuteReader

            'Read the table
            Do While scReader.Read
                lstTables.Add(CStr(scReader(0)))
            Loop
            scReader.Close()
        End Using

        'Return the list
        Return lstTables
    End Function

    ''' <summary>
    ''' Returns the column description under the aliases name, precision, scale, size, is_nullable,
    ''' is_identity, is_primary_key, datatype and default, which CompareColumn reads by exactly
    ''' these names. AUTOINC_NEXT and PRIMARY_KEY are coalesced to 0 so that a plain column reads as
    ''' neither identity nor key. An identity column whose next value is 5 gives is_identity 5,
    ''' which CBool reads as True.
    ''' </summary>
    Private Function GetTableDescription(ByVal scConnection As SqlCeConnection, ByVal strTableName As String) As DataTable
        Const strQuery As String = "SELECT c.[COLUMN_NAME] as [name], c.[NUMERIC_PRECISION] as [precision], c.[NUMERIC_SCALE] as [scale], c.[CHARACTER_MAXIMUM_LENGTH] AS size, c.[is_nullable], COALESCE(c.[AUTOINC_NEXT],0) as [is_identity], COALESCE(i.[PRIMARY_KEY], 0) AS is_primary_key, c.[DATA_TYPE] AS datatype, c.[COLUMN_DEFAULT] AS [default] FROM INFORMATION_SCHEMA.COLUMNS c LEFT JOIN INFORMATION_SCHEMA.INDEXES i ON i.[COLUMN_NAME] = c.[COLUMN_NAME] AND i.[TABLE_NAME] = c.[TABLE_NAME] WHERE c.[TABLE_NAME] = @TableName"
        Using  scCommand As New SqlCeCommand(strQuery, scConnection)
            scCommand.Parameters.AddWithValue("@TableName", strTableName)

            'Execute statement
            Using  daAdapter As New SqlCeDataAdapter(scCommand)
                Dim dtDescription As New DataTable
                daAdapter.Fill(dtDescription)

                'Return
                Return dtDescription
            End Using
        End Using
    End Function
#End Region

#Region "Upgrade Tables and Fields"
    ''' <summary>
    ''' Builds CREATE TABLE from the UpgradeField entries only, in declared order and joined by
    ''' commas; records are left to the later loop. For example, fields Id (Int, identity, key) and
    ''' Name (NVarChar, precision 50, nullable) give CREATE TABLE [T] ([Id] INT NOT NULL
    ''' IDENTITY(1,1) PRIMARY KEY,[Name] NVARCHAR(50) NULL).
    ''' </summary>
    Private Sub AddTable(ByVal scConnection As SqlCeConnection, ByVal utTable As UpgradeTable)
        'New list of fields
        Dim lstFields As New List(Of String)

        'Loop through the table's fields and add each to the create statement
        For Each ueTableEntry As UpgradeEntryTable In utTable.Upgrades
            If TypeOf ueTableEntry Is UpgradeField Then
                Dim ufField As UpgradeField = CType(ueTableEntry, UpgradeField)
                lstFields.Add(ufField.GetCreateTableColumnDefinition)
            End If
        Next

        'Create statement
        Dim strCommand As String = "CREATE TABLE [" & utTable.TableName & "] (" & String.Join(",", lstFields.ToArray) & ")"

        'Execute
        Using  scCommand As New SqlCeCommand(strCommand, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Uses the ALTER form of the definition, which declares the new column NULL unless a default
    ''' is supplied, because rows already in the table need some value for the new column.
    ''' </summary>
    Private Sub AddTableField(ByVal scConnection As SqlCeConnection, ByVal strTable As String, ByVal ufField As UpgradeField)
        'Create statement
        Dim strCommand As String = "ALTER TABLE [" & strTable & "] ADD " & ufField.GetAlterTableColumnDefinition

        'Execute
        Using  scCommand As New SqlCeCommand(strCommand, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Reissues the full column definition, including any DEFAULT, IDENTITY and PRIMARY KEY
    ''' clauses, through ALTER COLUMN. The engine decides whether the change is allowed, and a
    ''' refusal throws out of the whole upgrade.
    ''' </summary>
    Private Sub AlterTableField(ByVal scConnection As SqlCeConnection, ByVal strTable As String, ByVal ufField As UpgradeField)
        'Create statement
        Dim strCommand As String = "ALTER TABLE [" & strTable & "] ALTER COLUMN " & ufField.GetAlterTableColumnDefinition

        'Execute
        Using  scCommand As New SqlCeCommand(strCommand, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub
#End Region

#Region "Upgrade Records"
    ''' <summary>
    ''' With a usable TestField and TestValue, it sets UpdateField on the rows where TestField
    ''' equals TestValue, and inserts a row with both values when none matched and AddIfNotExist is
    ''' set. Otherwise it only makes sure that some row holds UpdateValue in UpdateField, and never
    ''' updates anything.
    ''' </summary>
    Private Sub AlterTableValue(ByVal scConnection As SqlCeConnection, ByVal strTable As String, ByVal urRecord As UpgradeRecord)
        'Test for null entries
        If urRecord.TestField Is Nothing OrElse urRecord.TestValue Is Nothing Then GoTo NoTestField

        'Test for empty-string TestField
        If urRecord.TestField.Length = 0 Then GoTo NoTestField

        'Declare return value
        Dim intReturn As Integer

        'Check if statement should be insert or update
        Dim strCommand As String = "UPDATE [" & strTable & "] SET [" & urRecord.UpdateField & "] = @Value WHERE [" & urRecord.TestField & "] = @Entry"
        ' For example, TestField Code, TestValue A, UpdateField Label and UpdateValue x set Label
        ' to x on every row whose Code is A. A count of zero affected rows leads to the insert
        ' below.
        Using  scCommand As New SqlCeCommand(strCommand, scConnection)
            scCommand.Parameters.AddWithValue("@Entry", urRecord.TestValue)
            scCommand.Parameters.AddWithValue("@Value", urRecord.UpdateValue)
            intReturn = scCommand.ExecuteNonQuery
        End Using

        'If we updated no rows
        If intReturn = 0 AndAlso urRecord.AddIfNotExist Then
            ' Only the two named columns are written, so any other NOT NULL column of the table
            ' needs a default for this insert to succeed.
            strCommand = "INSERT INTO [" & strTable & "] ([" & urRecord.TestField & "], [" & urRecord.UpdateField & "]) VALUES (@TestField, @UpdateValue)"
            Using  scCommand As New SqlCeCommand(strCommand, scConnection)
                scCommand.Parameters.AddWithValue("@TestField", urRecord.TestValue)
                scCommand.Parameters.AddWithValue("@UpdateValue", urRecord.UpdateValue)
                intReturn = scCommand.ExecuteNonQuery
            End Using
        End If

        ' Keeps the update path from falling through into the NoTestField block below.
        Return

' Reached when TestField or TestValue is Nothing, or when TestField is empty.
NoTestField:
        'Check if statement should be insert or update
        Dim intCheck As Integer
        ' Counts the rows already holding UpdateValue; ExecuteScalar returns the count as an
        ' object that is implicitly narrowed to Integer.
        Dim strCheck As String = "SELECT COUNT(*) FROM [" & strTable & "] WHERE [" & urRecord.UpdateField & "] = @Value"
        Using  scCheck As New SqlCeCommand(strCheck, scConnection)
            scCheck.Parameters.AddWithValue("@Value", urRecord.UpdateValue)
            intCheck = scCheck.ExecuteScalar
        End Using

        'If we have no rows, insert a record
        If intCheck = 0 AndAlso urRecord.AddIfNotExist Then
            ' On an empty table, UpdateField Name with UpdateValue Default counts 0 and inserts
            ' one row. Running the step again counts 1 and inserts nothing, so this path can be
            ' replayed.
            strCommand = "INSERT INTO [" & strTable & "] ([" & urRecord.UpdateField & "]) VALUES (@UpdateValue)"
            Using  scCommand As New SqlCeCommand(strCommand, scConnection)
                scCommand.Parameters.AddWithValue("@UpdateValue", urRecord.UpdateValue)
                intCheck = scCommand.ExecuteNonQuery
            End Using
        End If

    End Sub
#End Region

End Module

Public Class UpgradeDatabase
    Public SelectVersionSql, UpdateVersionSql, InsertVersionSql As String
    Public Versions() As UpgradeVersion

    Public Sub New(ByVal SelectVersionSql As String, _
                   ByVal UpdateVersionSql As String, _
                   ByVal InsertVersionSql As String, _
                   ByVal ParamArray Versions() As UpgradeVersion)
        Me.SelectVersionSql = SelectVersionSql
        Me.UpdateVersionSql = UpdateVersionSql
        Me.InsertVersionSql = InsertVersionSql
        Me.Versions = Versions
    End Sub
End Class

''' <summary>
''' Base type for the entries inside an UpgradeTable; the upgrade code acts only on the UpgradeField
''' and UpgradeRecord subclasses.
''' </summary>
Public MustInherit Class UpgradeEntryTable
End Class
''' <summary>
''' Base type for the entries of one version; ApplyUpgradeUpgrade acts on UpgradeTable and
''' UpgradeProc.
''' </summary>
Public MustInherit Class UpgradeEntryVersion
End Class

Public Class UpgradeVersion
    Public Version As Version
    Public Upgrades() As UpgradeEntryVersion

    Public Sub New(ByVal Version As String, ByVal ParamArray Upgrades() As UpgradeEntryVersion)
        Me.Version = New Version(Version)
        Me.Upgrades = Upgrades
    End Sub
End Class
''' <summary>
''' Names a table and lists its entries. Field entries define the columns when the table is created
''' and are reconciled with it when it already exists, and record entries are applied afterwards in
''' both cases.
''' </summary>
Public Class UpgradeTable
    Inherits UpgradeEntryVersion
    Public TableName As String
    Public Upgrades() As UpgradeEntryTable

    Public Sub New(ByVal TableName As String, ByVal ParamArray Upgrades() As UpgradeEntryTable)
        Me.TableName = TableName
        Me.Upgrades = Upgrades
    End Sub
End Class
''' <summary>
''' Describes a data change for AlterTableValue. TestField and TestValue select the rows,
''' UpdateField and UpdateValue give the column and value to set, and AddIfNotExist allows an insert
''' when nothing matched. Passing Nothing for TestField or TestValue, or an empty TestField,
''' switches to an existence check on UpdateField alone.
''' </summary>
Public Class UpgradeRecord
    Inherits UpgradeEntryTable
    Public TestField As String
    Public TestValue As Object
    Public UpdateField As String
    Public UpdateValue As Object
    Public AddIfNotExist As Boolean

    Public Sub New(ByVal TestField As String, _
                   ByVal TestValue As Object, _
                   ByVal UpdateField As String, _
                   ByVal UpdateValue As Object, _
                   ByVal AddIfNotExist As Boolean)
        Me.TestField = TestField
        Me.TestValue = TestValue

        Me.UpdateField = UpdateField
        Me.UpdateValue = UpdateValue

        Me.AddIfNotExist = AddIfNotExist
    End Sub
End Class
''' <summary>
''' Declares one column. It renders the DDL for both CREATE TABLE and ALTER TABLE, and compares
''' itself with a row from GetTableDescription.
''' </summary>
Public Class UpgradeField
    Inherits UpgradeEntryTable

    Public FieldName As String

    Public FieldType As SqlDbType

    ''' <summary>
    ''' Precision doubles as the length for character and binary types and as the fractional-second
    ''' digits for time types, as CompareColumn reads it.
    ''' </summary>
    Public Precision As Integer
    Public PrecisionSpecified As Boolean
    Public Scale As Integer
    Public ScaleSpecified As Boolean

    Public IsPrimaryKey As Boolean
    Public IsNullable As Boolean

    ''' <summary>
    ''' Nothing means no DEFAULT clause at all, while DBNull.Value gives DEFAULT NULL.
    ''' </summary>
    Public DefaultValue As Object
    Public IsIdentity As Boolean

    Public Sub New(ByVal FieldName As String, _
                   ByVal FieldType As SqlDbType, _
                   Optional ByVal Precision As Integer = -1, _
                   Optional ByVal Scale As Integer = -1, _
                   Optional ByVal IsPrimaryKey As Boolean = False, _
                   Optional ByVal IsNullable As Boolean = False, _
                   Optional ByVal DefaultValue As Object = Nothing, _
                   Optional ByVal IsIdentity As Boolean = False)
        Me.FieldName = FieldName
        Me.FieldType = FieldType
        ' -1 is the sentinel for a value that was not given. It leaves Precision at 0 and
        ' PrecisionSpecified False, so no length is written into the DDL.
        If Precision <> -1 Then
            Me.PrecisionSpecified = True
            Me.Precision = Precision
        End If
        If Scale <> -1 Then
            Me.ScaleSpecified = True
            Me.Scale = Scale
        End If
        Me.IsPrimaryKey = IsPrimaryKey
        Me.IsNullable = IsNullable
        Me.DefaultValue = DefaultValue
        Me.IsIdentity = IsIdentity
    End Sub

    ''' <summary>
    ''' Builds the clause as name, upper-case SqlDbType name, optional precision and scale, NULL or
    ''' NOT NULL, optional DEFAULT, then IDENTITY(1,1) and PRIMARY KEY. The type text comes straight
    ''' from the enum, so NVarChar becomes NVARCHAR, and the enum name must also be a type name the
    ''' engine accepts.
    ''' </summary>
    Friend Function GetCreateTableColumnDefinition() As String
        'Initialize a string representing the type
        Dim strFieldType As String

        'Set the field type
        strFieldType = "[" & Me.FieldName & "] " & Me.FieldType.ToString.ToUpper

        'Check for precision and scale
        If Me.PrecisionSpecified And Me.ScaleSpecified Then
            ' Precision 18 with scale 2 gives (18,2) and precision 50 alone gives (50); a scale
            ' without a precision writes nothing.
            strFieldType &= "(" & CStr(Me.Precision) & "," & CStr(Me.Scale) & ")"
        ElseIf Me.PrecisionSpecified And Not Me.ScaleSpecified Then
            strFieldType &= "(" & CStr(Me.Precision) & ")"
        End If

        'Check for nullability
        If Me.IsNullable Then
            strFieldType &= " NULL"
        Else
            strFieldType &= " NOT NULL"
        End If
        'Check for default
        If Not Me.DefaultValue Is Nothing Then
            If TypeOf Me.DefaultValue Is DBNull OrElse Me.DefaultValue Is Nothing Then
                strFieldType &= " DEFAULT NULL"

            ElseIf TypeOf Me.DefaultValue Is String Then
                ' Single quotes are doubled so the text stays one SQL literal; it's becomes
                ' 'it''s'.
                strFieldType &= " DEFAULT '" & CStr(Me.DefaultValue).Replace("'", "''") & "'"

            ElseIf TypeOf Me.DefaultValue Is DateTime Then
                ' Dates are written inside quotes in a fixed year-month-day, 24-hour pattern.
                strFieldType &= " DEFAULT '" & CDate(Me.DefaultValue).ToString("yyyy-MM-dd HH:mm:ss") & "'"

            ElseIf TypeOf Me.DefaultValue Is Boolean Then
                If CBool(Me.DefaultValue) Then
                    ' Booleans become 1 or 0 to suit a bit column.
                    strFieldType &= " DEFAULT 1"
                Else
                    strFieldType &= " DEFAULT 0"
                End If

            ElseIf TypeOf Me.DefaultValue Is Byte OrElse _
                    TypeOf Me.DefaultValue Is SByte OrElse _
                    TypeOf Me.DefaultValue Is Short OrElse _
                    TypeOf Me.DefaultValue Is UShort OrElse _
                    TypeOf Me.DefaultValue Is Integer OrElse _
                    TypeOf Me.DefaultValue Is UInteger OrElse _
                    TypeOf Me.DefaultValue Is Long OrElse _
                    TypeOf Me.DefaultValue Is ULong OrElse _
                    TypeOf Me.DefaultValue Is Single OrElse _
                    TypeOf Me.DefaultValue Is Double OrElse _
                    TypeOf Me.DefaultValue Is Decimal Then
                ' Numbers are written unquoted, with a point for any decimals whatever the culture.
                strFieldType &= " DEFAULT " & Convert.ToString(Me.DefaultValue, Globalization.CultureInfo.InvariantCulture)

            Else
                ' Any remaining type goes through CStr unquoted, and the resulting text lands in
                ' the DDL exactly as it is.
                strFieldType &= " DEFAULT " & CStr(Me.DefaultValue)
            End If

        End If

        'Check to see if we are identity (Autoincrement)
        If Me.IsIdentity Then strFieldType &= " IDENTITY(1,1)"

        'Check to see if we are primary key (Unique)
        If Me.IsPrimaryKey Then strFieldType &= " PRIMARY KEY"


        'Return
        Return strFieldType
    End Function
    ''' <summary>
    ''' Matches the create form except for nullability. Without a default, the column is always
    ''' written NULL, whatever IsNullable says; with a default, IsNullable decides. A non-nullable
    ''' Int with default 0 gives [X] INT NOT NULL DEFAULT 0, while the same field without a default
    ''' gives [X] INT NULL.
    ''' </summary>
    Friend Function GetAlterTableColumnDefinition() As String
        'Initialize a string representing the type
        Dim strFieldType As String

        'Set the field type
        strFieldType = "[" & Me.FieldName & "] " & Me.FieldType.ToString.ToUpper

        'Check for precision and scale
        If Me.PrecisionSpecified And Me.ScaleSpecified Then
            strFieldType &= "(" & CStr(Me.Precision) & "," & CStr(Me.Scale) & ")"
        ElseIf Me.PrecisionSpecified And Not Me.ScaleSpecified Then
            strFieldType &= "(" & CStr(Me.Precision) & ")"
        End If

        'Check for nullability
        If Me.DefaultValue IsNot Nothing Then
            If Me.IsNullable Then
                strFieldType &= " NULL"
            Else
                strFieldType &= " NOT NULL"
            End If
        Else
            strFieldType &= " NULL"
        End If

        'Check for default
        If Not Me.DefaultValue Is Nothing Then
            If TypeOf Me.DefaultValue Is DBNull OrElse Me.DefaultValue Is Nothing Then
                strFieldType &= " DEFAULT NULL"

            ElseIf TypeOf Me.DefaultValue Is String Then
                strFieldType &= " DEFAULT '" & CStr(Me.DefaultValue).Replace("'", "''") & "'"

            ElseIf TypeOf Me.DefaultValue Is DateTime Then
                strFieldType &= " DEFAULT '" & CDate(Me.DefaultValue).ToString("yyyy-MM-dd HH:mm:ss") & "'"

            ElseIf TypeOf Me.DefaultValue Is Boolean Then
                If CBool(Me.DefaultValue) Then
                    strFieldType &= " DEFAULT 1"
                Else
                    strFieldType &= " DEFAULT 0"
                End If

            ElseIf TypeOf Me.DefaultValue Is Byte OrElse _
                    TypeOf Me.DefaultValue Is SByte OrElse _
                    TypeOf Me.DefaultValue Is Short OrElse _
                    TypeOf Me.DefaultValue Is UShort OrElse _
                    TypeOf Me.DefaultValue Is Integer OrElse _
                    TypeOf Me.DefaultValue Is UInteger OrElse _
                    TypeOf Me.DefaultValue Is Long OrElse _
                    TypeOf Me.DefaultValue Is ULong OrElse _
                    TypeOf Me.DefaultValue Is Single OrElse _
                    TypeOf Me.DefaultValue Is Double OrElse _
                    TypeOf Me.DefaultValue Is Decimal Then
                ' The invariant culture keeps a point as the decimal separator, so 1.5 stays 1.5
                ' even where the current culture would write 1,5.
                strFieldType &= " DEFAULT " & Convert.ToString(Me.DefaultValue, Globalization.CultureInfo.InvariantCulture)

            Else
                strFieldType &= " DEFAULT " & CStr(Me.DefaultValue)
            End If

        End If

        'Check to see if we are identity (Autoincrement)
        If Me.IsIdentity Then strFieldType &= " IDENTITY(1,1)"

        'Check to see if we are primary key (Unique)
        If Me.IsPrimaryKey Then strFieldType &= " PRIMARY KEY"


        'Return
        Return strFieldType
    End Function

    ''' <summary>
    ''' Returns True only when the described column agrees with this field on type, the relevant
    ''' size, precision or scale, nullability, identity and primary key; a False result makes the
    ''' caller alter the column. The nullability check fails only when the column is NOT NULL but
    ''' the field is nullable.
    ''' </summary>
    Friend Function CompareColumn(ByVal drColDef As DataRow) As Boolean
        'Test data type, save a time-intensive search for an exact allocation
        If Me.FieldType = SqlDbType.Variant And Not CStr(drColDef("datatype")) = "sql_variant" Then Return False
        ' Type names are compared in lower case, so NVarChar must appear as nvarchar in the
        ' datatype value.
        If CStr(drColDef("datatype")) <> Me.FieldType.ToString.ToLower Then Return False

        'Test size, scale, and precision
        Select Case Me.FieldType
            Case SqlDbType.Binary, SqlDbType.NVarChar, SqlDbType.Char, SqlDbType.NChar, SqlDbType.VarBinary, SqlDbType.VarChar
                ' For these types Precision holds the length, so an NVarChar field with Precision
                ' 50 matches a size of 50.
                If Me.Precision <> CInt(drColDef("size")) Then Return False
            Case SqlDbType.DateTime2, SqlDbType.DateTimeOffset, SqlDbType.Time
                ' For these time types Precision is compared with the column's scale value.
                If Me.Precision <> CInt(drColDef("scale")) Then Return False
            Case SqlDbType.Decimal
                ' Decimal must match on both numbers, so a field of (18,2) fails against a column
                ' of (18,4).
                If Me.Precision <> CInt(drColDef("precision")) Or Me.Scale <> CInt(drColDef("scale")) Then Return False
        End Select

        'Test nullability
        If drColDef("is_nullable").ToString.ToUpper = "NO" And Me.IsNullable Then Return False

        'Test Identity
        If CBool(drColDef("is_identity")) <> Me.IsIdentity Then Return False

        'Test Primary Key
        If CBool(drColDef("is_primary_key")) <> Me.IsPrimaryKey Then Return False

        'All test passed, return true
        Return True
    End Function
End Class
''' <summary>
''' Wraps caller code as a version entry. Run invokes the stored delegate with the upgrade's open
''' connection, and anything it throws leaves DoUpgradeDatabase before that version is recorded.
''' </summary>
Public Class UpgradeProc
    Inherits UpgradeEntryVersion
    Private m_dProcedure As UpgradeProcedure

    Public Sub New(ByVal Procedure As UpgradeProcedure)
        m_dProcedure = Procedure
    End Sub

    Friend Sub Run(ByVal scConnection As System.Data.SqlServerCe.SqlCeConnection)
        m_dProcedure.Invoke(scConnection)
    End Sub

    ''' <summary>
    ''' Signature for custom steps. The connection passed in is still used by later entries, so the
    ''' procedure should neither close nor dispose it.
    ''' </summary>
    Public Delegate Sub UpgradeProcedure(ByVal scConnection As System.Data.SqlServerCe.SqlCeConnection)
End Class
End Namespace
