' Rebuilds a local SQL Server Compact database from a remote SQL Server as a runnable command.
' Execute opens the remote connection, then for each table in a fixed list it reads all rows,
' drops and recreates the local table from the columns it read, and copies the rows through
' Due_LocalDatabaseTablesFiller. Afterwards it adds indexes, empties the orders table and can
' compact the file. Progress goes out through the four events: start, a start/complete pair for
' each table, then end. The filler and the remote connection last only for one Execute.
Imports System.Data.SqlServerCe
Imports Due.Data
Imports Due.Math
Imports System.Runtime.InteropServices
Imports Due.Utils
Imports Due.Log
Imports System.Reflection
Imports Due.Sys

Namespace Due.EasyPDA.Data
Public Class Due_DbSynchronizer
    Implements Due_ICommand, IDisposable

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_DbSynchronizer))

    ''' <summary>
    ''' When True, Execute compacts the local database file after the import.
    ''' </summary>
    Private _compactDatabase As Boolean
    Private _tablesFiller As Due_LocalDatabaseTablesFiller
    ''' <summary>
    ''' Declared with upper bound 20, so it has 21 slots. CreaListaTabelle fills every one, and the
    ''' array length is the count sent with StartSincronization.
    ''' </summary>
    Private _tableNames(20) As String
    ''' <summary>
    ''' Parallel to _tableNames: the slot with the same index holds that table's key column names,
    ''' separated by commas for a composite key.
    ''' </summary>
    Private _primaryKeys(20) As String
    Private _applicationPath As String
    Private _remoteConnectionString As String
    ''' <summary>
    ''' Opened at the start of Execute and released by ReclaimResources; every table is read through
    ''' it.
    ''' </summary>
    Private _remoteConnection As SqlClient.SqlConnection

    ''' <summary>
    ''' Raised once per Execute with the number of table slots, 21, before any table is read.
    ''' </summary>
    Public Event StartSincronization(tablesCount As Integer)
    Public Event SincronizationTableStart(tableName As String)
    Public Event SincronizationTableComplete(tableName As String)
    ''' <summary>
    ''' Raised only when every step of Execute has finished without an exception.
    ''' </summary>
    Public Event EndSincronization()

    Public Sub New(ByVal compactDatabase As Boolean, ByVal remoteConnectionString As String)
        _compactDatabase = compactDatabase
        _remoteConnectionString = remoteConnectionString
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ReclaimResources()
    End Sub
    ''' <summary>
    ''' Releases the filler and the remote connection and clears both fields, so a second call, or
    ''' Dispose after a finished Execute, does nothing more.
    ''' </summary>
    Private Sub ReclaimResources()
        If _tablesFiller IsNot Nothing Then
            _tablesFiller.Dispose()
            _tablesFiller = Nothing
        End If

        If _remoteConnection IsNot Nothing Then
            _remoteConnection.Dispose()
            _remoteConnection = Nothing
        End If
    End Sub

    Public Sub Execute() Implements Due_ICommand.Execute

        ' Releases anything left from an earlier Execute that ended in an exception, so each run
        ' starts with a new connection and filler.
        ReclaimResources()

        _applicationPath = System.Reflection.Assembly.GetExecutingAssembly().Location
        ' Keeps the text before the last path separator, which is the assembly's folder.
        _applicationPath = _applicationPath.Substring(0, _applicationPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar))

        _tablesFiller = New Due_LocalDatabaseTablesFiller()
        _remoteConnection = New SqlClient.SqlConnection(_remoteConnectionString)
        ' If a later step throws, the exception leaves Execute before the second ReclaimResources.
        ' The connection then stays open until Dispose, and EndSincronization is not raised.
        _remoteConnection.Open()

        RaiseEvent StartSincronization(_tableNames.GetLength(0))

        ImportDatabase()

        ' Runs after ImportDatabase has recreated PIZ_TabComande, a table that is never filled
        ' from the server, so the device ends up with no orders.
        DeleteComande()

        If _compactDatabase Then
            CompactLocalDatabase()
        End If

        ReclaimResources()

        RaiseEvent EndSincronization()
    End Sub

    Private Sub CompactLocalDatabase()
        Dim ceEngine As New SqlCeEngine(Due_OrderManDAL.GlobalLocalDbConnection.ConnectionString)
        ' Passing Nothing as the destination compacts the database in place under the same
        ' connection string.
        ceEngine.Compact(Nothing)
        ceEngine.Dispose()
        ceEngine = Nothing
    End Sub

    Private Sub DeleteComande()
        Dim aSql As String = "Delete from PIZ_TabComande"
        Due_DbCeUtils.ExecuteNonQuery(aSql, Due_OrderManDAL.GlobalLocalDbConnection)
    End Sub

    Private Sub ImportDatabase()
        ' Must run first, because the loop reads _tableNames and _primaryKeys, which stay empty
        ' until this call fills them.
        CreaListaTabelle()

        For i As Integer = 0 To _tableNames.GetUpperBound(0)
            Dim tableName As String = _tableNames(i)

            RaiseEvent SincronizationTableStart(tableName)

            Using ds As New DataSet
                ' Reads every row and column of the remote table into one DataTable named
                ' TabellaImport; DataSet2SQLTable and the filler then use Tables(0).
                Using selectCmd As New SqlClient.SqlCommand("Select * from " & tableName, _remoteConnection)
                    Using aDa As New SqlClient.SqlDataAdapter(selectCmd)
                        aDa.Fill(ds, "TabellaImport")
                    End Using
                End Using

                ' Splits on commas only, so 'IDGruppo, CodiceOperazione' gives two names, the
                ' second with a leading space.
                Dim primaryKey As String() = _primaryKeys(i).Split(",".ToCharArray)
                DataSet2SQLTable(ds, tableName, primaryKey)
            End Using

            RaiseEvent SincronizationTableComplete(tableName)
        Next

        ' Indexes come after the loop because dropping each table removed its old indexes, and
        ' every statement names a table created in the loop.
        CreaIndiciTabelle()

    End Sub

    ''' <summary>
    ''' Replaces the local table with one whose columns match the DataSet's first table in name,
    ''' type and order, then copies the rows in unless the table is PIZ_tabComande.
    ''' </summary>
    Private Sub DataSet2SQLTable(ByVal ds As DataSet, ByVal tableName As String, ByVal nomeChiavePrimaria() As String)
        Dim dc As DataColumn = Nothing

        Dim sql As String = "CREATE TABLE " & tableName & " ("

        Try
            ' A failed drop is only logged; if the old table is still there, the CREATE TABLE
            ' below then fails.
            DropTable(tableName)
        Catch ex As Exception
            _log.Error("DropTable: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

        Dim sqlPK As String = ""
        ' Two or more key names become a separate table-level clause. For tabPermessi it builds
        ' 'PRIMARY KEY (IDGruppo, CodiceOperazione,' and the Mid call then cuts the last comma
        ' before adding ')'.
        If nomeChiavePrimaria.GetLength(0) > 1 Then
            sqlPK = "PRIMARY KEY ("
            For i As Integer = 0 To nomeChiavePrimaria.GetUpperBound(0)
                sqlPK &= nomeChiavePrimaria(i) & ","
            Next
            sqlPK = Mid(sqlPK, 1, sqlPK.Length - 1) & ")"
        End If

        For Each dc In ds.Tables(0).Columns
            Dim nomeCampo As String = dc.ColumnName
            Dim tipoCampo As String = SysType2DBType(dc.DataType, dc.MaxLength)

            sql &= nomeCampo & " " & tipoCampo

            ' A single key name is marked inline on the column whose name matches it, ignoring
            ' case; if no column matches, the table gets no key.
            If nomeChiavePrimaria.GetLength(0) = 1 AndAlso (nomeChiavePrimaria(0).ToLower = dc.ColumnName.ToLower) Then
                sql &= " PRIMARY KEY"
            End If
            sql &= ", "
        Next

        ' The orders table gets two local-only columns that do not come from the server.
        If tableName.ToLower = "piz_tabcomande" Then
            sql &= " statoComandaPDA INT NULL, "
            sql &= " comandaSincronizzataConServer bit not null default(0), "
        End If

        If sqlPK <> "" Then
            sql &= sqlPK & ", "
        End If

        ' Removes the trailing ", " of the last entry. "CREATE TABLE T (a INT, " becomes "CREATE
        ' TABLE T (a INT) ". This needs at least one column, because otherwise the " (" is cut
        ' off.
        sql = Mid$(sql, 1, Len(sql) - 2) & ") "

        ' Local columns are created in the DataSet's column order, which the filler relies on when
        ' it writes values by ordinal.
        Due_DbCeUtils.ExecuteNonQuery(sql, Due_OrderManDAL.GlobalLocalDbConnection)

        ' PIZ_tabComande takes only its structure from the server and is left with no rows.
        If tableName.ToLower <> "piz_tabcomande" Then
            _tablesFiller.FillLocalTable(tableName, ds, Due_OrderManDAL.GlobalLocalDbConnection)
        End If
    End Sub

    Private Sub DropTable(ByVal tableName As String)
        Dim sql As String

        ' MAX(1) returns 1 when a table with that name exists and NULL when none does, so a first
        ' run skips the DROP.
        Dim existsSql As String = "SELECT MAX(1) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & tableName & "'"

        Dim exists As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)(existsSql, Due_OrderManDAL.GlobalLocalDbConnection, 0)
        If exists = 0 Then Exit Sub

        sql = "DROP TABLE " & tableName

        Due_DbCeUtils.ExecuteNonQuery(sql, Due_OrderManDAL.GlobalLocalDbConnection)
    End Sub

    ''' <summary>
    ''' Maps a .NET column type to a SQL Server Compact type name. Lengths are capped at 4000, and
    ''' -1 (no length known) becomes 4000, so MaxLength 50 gives NVARCHAR(50) and 10000 gives
    ''' NVARCHAR(4000).
    ''' </summary>
    Private Function SysType2DBType(ByVal SysType As Type, ByVal columnSize As Integer) As String
        SysType2DBType = ""
        Dim ty As String = SysType.ToString()

        Select Case ty
            Case "System.String"
                Return ("NVARCHAR(" & CStr(IIf(columnSize = -1, "4000", CStr(Math.Min(columnSize, 4000)))) & ")")
            Case "System.Decimal"
                ' Decimal is stored as FLOAT, the same as Double and Single.
                Return "FLOAT"
            Case "System.Double", "System.Single"
                Return "FLOAT"
            Case "System.Int64"
                Return "BIGINT"
            Case "System.Int16", "System.Int32"
                Return "INT"
            Case "System.DateTime"
                Return "DATETIME"
            Case "System.Boolean"
                Return "BIT"
            Case "System.Byte[]"
                Return ("VARBINARY(" & CStr(IIf(columnSize = -1, "4000", CStr(Math.Min(columnSize, 4000)))) & ")")
            Case Else
                ' Any other type, such as System.Byte or System.Guid, throws and ends the whole
                ' Execute, since DataSet2SQLTable does not catch it.
                Throw New Exception(SysType.ToString & " non implementato.")
        End Select
    End Function

    ''' <summary>
    ''' Builds a fixed list of index statements on the rebuilt tables and runs each one on the local
    ''' connection.
    ''' </summary>
    Private Sub CreaIndiciTabelle()
        Dim aListaIdx As New List(Of String)

        aListaIdx.Add("CREATE INDEX I_PIZ_tabCategorie_1 ON PIZ_tabCategorie(visibilePDA,nomeCategoria)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabCategorie_2 ON PIZ_tabCategorie(idCategoria)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabVariazioni_1 ON PIZ_tabVariazioni(visibilePDA,descrizione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabVariazioni_2 ON PIZ_tabVariazioni(codice)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabVariazioni_3 ON PIZ_tabVariazioni(idVariazione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabVariazioni_4 ON PIZ_tabVariazioni(idTipoVariazione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTipoVariazioni_1 ON PIZ_tabTipoVariazioni(visibilePDA,descrizione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTipoVariazioni_2 ON PIZ_tabTipoVariazioni(idTipoVariazione,ordine)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabAssociazioneVariazioni_1 ON PIZ_tabAssociazioneVariazioni(idTipoVariazione,idCategoria)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_1 ON PIZ_tabPietanze(visibilePDA,descrizione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_2 ON PIZ_tabPietanze(idCategoria)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_3 ON PIZ_tabPietanze(idCategoria,visibilePDA,descrizione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_4 ON PIZ_tabPietanze(idPietanza)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_5 ON PIZ_tabPietanze(preferitaPDA)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabPietanze_6 ON PIZ_tabPietanze(Codice)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabDettaglioStampaMenu_1 ON PIZ_tabDettaglioStampaMenu(idTestata)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabDettaglioStampaMenu_2 ON PIZ_tabDettaglioStampaMenu(Ordine)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabDettaglioStampaMenu_3 ON PIZ_tabDettaglioStampaMenu(idPietanza)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTestateStampaMenu_1 ON PIZ_tabTestateStampaMenu(idTestata)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTestateStampaMenu_2 ON PIZ_tabTestateStampaMenu(Attivo)")
        aListaIdx.Add("CREATE INDEX I_tabArticoli_1 ON tabArticoli(idArticolo)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabIngredienti_1 ON PIZ_tabIngredienti(idArticolo)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabIngredienti_2 ON PIZ_tabIngredienti(idPietanza)")
        aListaIdx.Add("CREATE INDEX I_PIZ_TabPrenotazioni_1 ON PIZ_TabPrenotazioni(idPrenotazione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_TabPrenotazioni_2 ON PIZ_TabPrenotazioni(dataNotifica,idtavolo)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabSale_1 ON PIZ_tabSale(idsala)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTavoli_1 ON PIZ_tabTavoli(idtavolo)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabTavoli_2 ON PIZ_tabTavoli(idsala)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_1 ON PIZ_tabComande(idcomanda)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_2 ON PIZ_tabComande(idtavolo,idsala)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_3 ON PIZ_tabComande(idcomanda,cat)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_4 ON PIZ_tabComande(idcomanda,stampa)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_5 ON PIZ_tabComande(idcomanda,idVariazione)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_6 ON PIZ_tabComande(idcomanda,idSala,idtavolo,Riga)")
        aListaIdx.Add("CREATE INDEX I_PIZ_tabComande_7 ON PIZ_tabComande(idcomanda,idRigaMaster_Mezza,variazione,rigaStampabile)")
        For Each sql As String In aListaIdx
            If sql.HasContent Then
                Due_DbCeUtils.ExecuteNonQuery(sql, Due_OrderManDAL.GlobalLocalDbConnection)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills both parallel arrays slot by slot: slot i of _primaryKeys names the key of table i,
    ''' and all 21 slots are set.
    ''' </summary>
    Private Sub CreaListaTabelle()
        'Inizializzo la lista delle tabelle da creare
        _tableNames(0) = "PIZ_tabColoreStatiTavolo" : _primaryKeys(0) = "idStato"
        _tableNames(1) = "PIZ_tabCategorie" : _primaryKeys(1) = "idCategoria"
        _tableNames(2) = "PIZ_tabAssociazioneVariazioni" : _primaryKeys(2) = "idRiga"
        _tableNames(3) = "PIZ_tabPietanze" : _primaryKeys(3) = "idPietanza"
        _tableNames(4) = "PIZ_tabComande" : _primaryKeys(4) = "id"
        _tableNames(5) = "PIZ_tabIngredienti" : _primaryKeys(5) = "idRiga"
        _tableNames(6) = "PIZ_tabSale" : _primaryKeys(6) = "idSala"
        _tableNames(7) = "PIZ_tabTavoli" : _primaryKeys(7) = "idTavolo"
        _tableNames(8) = "PIZ_tabTipoVariazioni" : _primaryKeys(8) = "idTipoVariazione"
        _tableNames(9) = "PIZ_tabVariazioni" : _primaryKeys(9) = "idVariazione"
        _tableNames(10) = "tabUtenti" : _primaryKeys(10) = "idUtente"
        _tableNames(11) = "PIZ_tabLicenzePDA" : _primaryKeys(11) = "id"
        _tableNames(12) = "PIZ_tabDettaglioStampaMenu" : _primaryKeys(12) = "idDettaglio"
        _tableNames(13) = "PIZ_tabTestateStampaMenu" : _primaryKeys(13) = "idTestata"
        _tableNames(14) = "PIZ_tabPrenotazioni" : _primaryKeys(14) = "idPrenotazione"
        _tableNames(15) = "tabPermessi" : _primaryKeys(15) = "IDGruppo, CodiceOperazione"
        _tableNames(16) = "tabArticoli" : _primaryKeys(16) = "idArticolo"
        _tableNames(17) = "tabImpostazioni" : _primaryKeys(17) = "idImpostazione"
        _tableNames(18) = "tabPersonale" : _primaryKeys(18) = "id"
        _tableNames(19) = "PIZ_tabLingue" : _primaryKeys(19) = "idLingua"
        _tableNames(20) = "PIZ_tabRegoleMenu" : _primaryKeys(20) = "idTestataMenu;idGruppoCategoria"
    End Sub
End Class
End Namespace
