' Generates and installs, for one book block, a SQL Server stored procedure that keeps a local
' table, named dbENCV plus the block number, in step with a source table reached through a linked
' server. The source is either SQL Server, read by four-part name, or Oracle, read through
' OPENQUERY into a temporary table. GenerateStoredProcedure reads the block's dbCONF_TRANSFVIRTUAL
' settings, builds connString and calls one of the two schema readers to fill dtSchemaOrigen,
' which ExisteenOrigen then uses to keep only local columns that also exist in the source. From
' those columns it builds declarations, key predicates and match predicates as strings and joins
' them into one CREATE or ALTER PROCEDURE text. It runs that text, can add an index on the key
' columns, and records the procedure name back in the configuration. The schema readers and
' ExisteenOrigen depend on the two fields, so they only work after GenerateStoredProcedure has set
' connString and a schema reader has filled dtSchemaOrigen.
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

Namespace eBOOK
Public Class CLS_ACTUALIZABOOKVIRTUAL

    ''' <summary>
    ''' Connection string to the source server, built by GenerateStoredProcedure from the
    ''' configuration row before either schema reader opens it.
    ''' </summary>
    Private connString As String
    ''' <summary>
    ''' Column list of the source table, filled by obtenSchemaOrigen or obtenSchemaOrigenOracle and
    ''' searched by ExisteenOrigen; it keeps its previous value if a reader fails.
    ''' </summary>
    Dim dtSchemaOrigen As DataTable

    ''' <summary>
    ''' Proveedor = 1 selects the Oracle path; any other value, including the default 0, selects the
    ''' SQL Server linked-server path. Create_Index also creates an index over the configured key
    ''' columns. Failures and missing configuration end in a message box, not an exception, so the
    ''' caller cannot tell success from failure.
    ''' </summary>
    Public Sub GenerateStoredProcedure(ByVal cve_bloq As Integer, ByVal Create_Index As Boolean, Optional ByVal Proveedor As Integer = 0)
        Try
            Dim daCOLS As DataTable
            Dim drCOL As DataRow
            Dim dataType As String
            Dim maxLength As Integer

            Dim colName As String
            Dim KeyColList As String = ""
            Dim NewKeyColList As String = ""
            Dim KeyColParameters As String = ""
            Dim KeyColReference As String = ""
            Dim UpdateKeyColParameters As String = ""

            Dim otherColName As String
            Dim otherColList As String = ""
            Dim otherColParameters As String = ""

            Dim NewOtherColName As String
            Dim NewDocColList As String = ""
            Dim NewDocColParameters As String = ""

            Dim CREATE_STORED_PROCEDURE As String
            Dim CREDAT As String = ""
            Dim Encabezado As String
            Dim Idx As String
            Dim IdxName As String

            Dim strDeclaraTemp As String = ""

            Dim strSQL As String
            Dim dtError As DataTable
            Dim CheckSQL As String

            Dim NewCOLList As String = ""
            Dim OldCOLList As String = ""
            Dim WHERE_ As String = ""

            Dim daTransfEncVirtual As DataTable

            Dim tablaID As String

            ' For example, cve_bloq 7 gives the local table dbENCV7, the procedure
            ' usp_CLS_ACTUALIZA_dbENCV7 and an index name that starts with IDX_dbENCV7.
            tablaID = "dbENCV" & cve_bloq

            ' The first configuration row supplies the connection settings, and every row returned
            ' here supplies one key column through UKEYCOL in the loop further down.
            Configuracion.daConfig.DataAdapter.SelectCommand.CommandText = "SELECT * FROM dbCONF_TRANSFVIRTUAL WHERE UCVE_BLOQ = " & cve_bloq
            daTransfEncVirtual = New DataTable("CONFTRANSFVIRTUAL")
            Configuracion.daConfig.DataAdapter.Fill(daTransfEncVirtual)

            Dim drCONFTRANSFVIRTUAL As DataRow
            Dim SERIDOR As String
            Dim USERVIDOR As String
            Dim PUERTO As String
            Dim USUARIO As String
            Dim PASSWORD As String
            Dim BDATOS As String
            Dim BASECOMPLETA As String
            Dim ESQUEMA As String
            Dim TABLA As String
            Dim SERVICE_NAME As String
            Dim PROTOCOLO As String
            If daTransfEncVirtual.Rows.Count > 0 Then
                drCONFTRANSFVIRTUAL = daTransfEncVirtual.Rows(0)
                If Proveedor = 1 Then
                    ' The Oracle path also needs SERVICE_NAME, PROTOCOLO and PUERTO, because the
                    ' connect string is a full descriptor, not a server name.
                    If drCONFTRANSFVIRTUAL("USERVIDOR").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("UUSUARIO").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("UPASSWORD").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("UDATABASE").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("UTABLE").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("UDATABASE").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("SERVICE_NAME").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("PROTOCOLO").ToString.Trim <> String.Empty _
                            AndAlso drCONFTRANSFVIRTUAL("PUERTO").ToString.Trim <> String.Empty Then

                        USERVIDOR = drCONFTRANSFVIRTUAL("USERVIDOR").ToString.Trim
                        BDATOS = drCONFTRANSFVIRTUAL("UDATABASE").ToString.Trim
                        TABLA = drCONFTRANSFVIRTUAL("UTABLE").ToString.Trim
                        SERVICE_NAME = drCONFTRANSFVIRTUAL("SERVICE_NAME").ToString
                        PROTOCOLO = drCONFTRANSFVIRTUAL("PROTOCOLO").ToString.Trim
                        PUERTO = drCONFTRANSFVIRTUAL("PUERTO").ToString.Trim

                        USUARIO = drCONFTRANSFVIRTUAL("UUSUARIO").ToString.Trim
                        ' Descriptor-style Oracle connect string with a 60-second connection
                        ' timeout; the login user also serves as the owner of the source table.
                        connString = $"Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL={PROTOCOLO})(HOST={USERVIDOR})(PORT={PUERTO}))(CONNECT_DATA=(SERVICE_NAME={SERVICE_NAME})));User Id = {USUARIO}; Password = {drCONFTRANSFVIRTUAL("UPASSWORD").ToString()}; Connection Timeout=60; "
                    Else
                        MessageBox.Show("No es posible realizar el stored procedure, debido a que falta informacion en dbCONF_TRANSFVIRTUAL", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Else
                    If drCONFTRANSFVIRTUAL("USERVIDOR").ToString.Trim <> String.Empty _
                        AndAlso drCONFTRANSFVIRTUAL("UUSUARIO").ToString.Trim <> String.Empty _
                        AndAlso drCONFTRANSFVIRTUAL("UPASSWORD").ToString.Trim <> String.Empty _
                        AndAlso drCONFTRANSFVIRTUAL("UDATABASE").ToString.Trim <> String.Empty _
                        AndAlso drCONFTRANSFVIRTUAL("UTABLESCHEMA").ToString.Trim <> String.Empty _
                        AndAlso drCONFTRANSFVIRTUAL("UTABLE").ToString.Trim <> String.Empty Then

                        USERVIDOR = drCONFTRANSFVIRTUAL("USERVIDOR").ToString.Trim
                        BDATOS = drCONFTRANSFVIRTUAL("UDATABASE").ToString.Trim
                        ESQUEMA = drCONFTRANSFVIRTUAL("UTABLESCHEMA").ToString.Trim
                        TABLA = drCONFTRANSFVIRTUAL("UTABLE").ToString.Trim
                        ' The SQL Server path needs the schema as well, since the generated SQL
                        ' names the source as server.database.schema.table.
                        connString = "server=" & USERVIDOR & ";uid=" & drCONFTRANSFVIRTUAL("UUSUARIO").ToString.Trim & ";pwd=" & drCONFTRANSFVIRTUAL("UPASSWORD").ToString.Trim & ";database=" & BDATOS
                    Else
                        MessageBox.Show("No es posible realizar el stored procedure, debido a que falta informacion en dbCONF_TRANSFVIRTUAL", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            Else
                ' No configuration row for the block: warn and return before anything is
                ' generated.
                MessageBox.Show("No es posible realizar el stored procedure, debido a que falta informacion en dbCONF_TRANSFVIRTUAL", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If


            ' Get columns information for the table 
            Configuracion.daConfig.DataAdapter.SelectCommand.CommandText = "SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = '" + tablaID + "'"

            ' These are the columns of the local table, read through the configuration connection;
            ' an empty result means nothing is generated further down.
            daCOLS = New DataTable("CAMPOS")
            Configuracion.daConfig.DataAdapter.Fill(daCOLS)

            ' Obtiene el schema de la TABLA ORIGEN 

            If Proveedor = 1 Then
                ' On Oracle the login user is passed as the table owner for the all_tab_columns
                ' lookup.
                obtenSchemaOrigenOracle(USUARIO, TABLA)
            Else
                obtenSchemaOrigen(TABLA)
            End If

            IdxName = "IDX_" & tablaID

            For Each drCOL In daTransfEncVirtual.Rows

                ' Get the key columns order by column order 
                NewOtherColName = drCOL("UKEYCOL").ToString.Trim

                If NewOtherColName IsNot Nothing AndAlso NewOtherColName.Trim <> String.Empty Then
                    ' A key column must exist in the local table; if it does not, the Sub returns
                    ' silently and nothing is generated.
                    Dim DataROWS() As DataRow = daCOLS.Select("COLUMN_NAME = '" + EscapeLiteral(NewOtherColName.Trim) + "'", "", DataViewRowState.CurrentRows)
                    If DataROWS.Length > 0 Then
                        dataType = UCase(DataROWS(0)("DATA_TYPE").ToString.Trim)
                        IdxName = IdxName + "_" + NewOtherColName.Trim
                        CREDAT = CREDAT + "[" + EscapeIdentifier(NewOtherColName.Trim) + "], "
                        ' Fixed-width and Unicode text keys are compared with RTRIM on both sides
                        ' so that trailing padding does not stop a match.
                        If dataType = "CHAR" Or dataType = "NVARCHAR" Or dataType = "NCHAR" Then
                            WHERE_ = WHERE_ + "RTRIM([" + NewOtherColName + "]) = RTRIM(@" + NewOtherColName + ") AND "
                        Else
                            WHERE_ = WHERE_ + "[" + NewOtherColName + "] = @" + NewOtherColName + " AND "
                        End If
                    Else
                        Exit Sub
                    End If
                End If
            Next

            ' Drops the trailing "AND " and leaves a harmless space. If no key column was
            ' configured, WHERE_ is empty, Mid is given a negative length and throws, and the
            ' Catch shows the error.
            WHERE_ = Mid(WHERE_, 1, WHERE_.Length - 4)

            ' Removes the final ", " so the index column list reads, for example, "[FOLIO],
            ' [SERIE]".
            CREDAT = Mid(CREDAT, 1, CREDAT.Length - 2)

            ' If the local table has no columns, for instance because it does not exist, the Sub
            ' ends here with no procedure and no message.
            If daCOLS.Rows.Count > 0 Then
                Dim intIdxCol As Integer = 0

                strDeclaraTemp = ""
                ' The first local column serves as the marker column: COUNT uses it to detect an
                ' empty table, and the cursor's anti-join tests it for NULL to find rows with no
                ' match.
                colName = daCOLS.Rows(0).Item("COLUMN_NAME").ToString.Trim


                For Each drCOL In daCOLS.Rows

                    dataType = drCOL("DATA_TYPE").ToString.Trim
                    otherColName = drCOL("COLUMN_NAME").ToString.Trim

                    ' Only these data types are copied; a column of any other type is neither
                    ' declared, copied nor compared.
                    If UCase(dataType) = "CHAR" Or UCase(dataType) = "NVARCHAR" Or UCase(dataType) = "NCHAR" Or UCase(dataType) = "INT" Or UCase(dataType) = "FLOAT" Or UCase(dataType) = "BIGINT" Or UCase(dataType) = "SMALLINT" Or UCase(dataType) = "DATETIME" Or UCase(dataType) = "SMALLDATETIME" Or UCase(dataType) = "NUMERIC" Or UCase(dataType) = "DECIMAL" Or UCase(dataType) = "BINARY" Or UCase(dataType) = "BIT" Or UCase(dataType) = "MONEY" Or UCase(dataType) = "REAL" Or UCase(dataType) = "SMALLDATETIME" Or UCase(dataType) = "SMALLMONEY" Or UCase(dataType) = "VARCHAR" Then
                        ' Es atributo del DOCUMENTO ORIGEN?
                        If isReservedName(otherColName) = False Then
                            ' Existe en el origen?
                            If ExisteenOrigen(otherColName) = True Then

                                If IsDBNull(drCOL("CHARACTER_MAXIMUM_LENGTH")) = False AndAlso UCase(dataType) = "CHAR" Or UCase(dataType) = "NCHAR" Or UCase(dataType) = "NVARCHAR" Or UCase(dataType) = "VARCHAR" Then

                                    ' A length of -1 is how INFORMATION_SCHEMA reports MAX; for
                                    ' example, NVARCHAR with -1 is declared NVARCHAR(MAX), and
                                    ' VARCHAR with 40 is declared VARCHAR(40).
                                    If IsNumeric(drCOL("CHARACTER_MAXIMUM_LENGTH")) AndAlso CInt(drCOL("CHARACTER_MAXIMUM_LENGTH")) >= -1 Then

                                        ' Each copied column feeds several parallel lists in the
                                        ' same order: cursor variables, target column names,
                                        ' insert values, SET clauses, cursor SELECT columns and
                                        ' match predicates. Their positions must line up for FETCH
                                        ' INTO and INSERT to pair values with the right columns.
                                        otherColParameters = otherColParameters + "@" + drCOL("COLUMN_NAME").ToString.Trim + ","
                                        NewDocColParameters = NewDocColParameters + "[" + drCOL("COLUMN_NAME").ToString.Trim + "]" + ","
                                        maxLength = CInt(drCOL("CHARACTER_MAXIMUM_LENGTH"))
                                        strDeclaraTemp = strDeclaraTemp & "DECLARE @" & drCOL("COLUMN_NAME").ToString.Trim & " " & dataType & "(" & IIf(maxLength = -1, "MAX", maxLength) & ")" & vbCrLf
                                        NewDocColList = NewDocColList + "RTRIM([" + drCOL("COLUMN_NAME").ToString.Trim + "])" + ","
                                        UpdateKeyColParameters = UpdateKeyColParameters + "[" + drCOL("COLUMN_NAME").ToString.Trim + "] = RTRIM(@" + drCOL("COLUMN_NAME").ToString.Trim + "),"

                                        NewCOLList = NewCOLList + "RTRIM(@" + drCOL("COLUMN_NAME").ToString.Trim + ")" + ","
                                        otherColList = otherColList + "RTRIM(ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "])" + ","

                                        ' The explicit COLLATE on the source side keeps SQL Server
                                        ' from raising a collation conflict when linked and local
                                        ' text columns are compared. Two NULLs count as equal.
                                        OldCOLList = OldCOLList + "(RTRIM(ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "]) COLLATE Modern_Spanish_CI_AS = RTRIM(DESTINO.[" + drCOL("COLUMN_NAME").ToString.Trim + "]) OR (ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "] IS NULL AND DESTINO.[" + drCOL("COLUMN_NAME").ToString.Trim + "] IS NULL)) AND "

                                    End If
                                Else
                                    ' Non-text columns are copied and compared without RTRIM.
                                    otherColParameters = otherColParameters + "@" + drCOL("COLUMN_NAME").ToString.Trim + ","
                                    NewDocColParameters = NewDocColParameters + "[" + drCOL("COLUMN_NAME").ToString.Trim + "]" + ","
                                    maxLength = 0
                                    ' DECIMAL and NUMERIC keep the column's precision and scale, e.g. "DECIMAL(12,2)".
                                    strDeclaraTemp = strDeclaraTemp & "DECLARE @" & drCOL("COLUMN_NAME").ToString.Trim & " " & dataType & IIf(UCase(dataType) = "DECIMAL" Or UCase(dataType) = "NUMERIC", "(" & drCOL("NUMERIC_PRECISION") & "," & drCOL("NUMERIC_SCALE") & ")", "") & vbCrLf
                                    NewDocColList = NewDocColList + "[" + drCOL("COLUMN_NAME").ToString.Trim + "]" + ","
                                    UpdateKeyColParameters = UpdateKeyColParameters + "[" + drCOL("COLUMN_NAME").ToString.Trim + "] = @" + drCOL("COLUMN_NAME").ToString.Trim + ","

                                    NewCOLList = NewCOLList + "@" + drCOL("COLUMN_NAME").ToString.Trim + ","
                                    otherColList = otherColList + "ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "]" + ","

                                    OldCOLList = OldCOLList + "(ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "] " + " = DESTINO.[" + drCOL("COLUMN_NAME").ToString.Trim + "] OR (ORIGEN.[" + drCOL("COLUMN_NAME").ToString.Trim + "] IS NULL AND DESTINO.[" + drCOL("COLUMN_NAME").ToString.Trim + "] IS NULL)) AND "
                                End If
                            End If
                        End If
                    End If
                Next

                ' Strips the trailing comma; the target column list NewDocColParameters keeps its
                ' comma because CVE_BLOQ and the other fixed columns are appended after it.
                otherColParameters = Mid(otherColParameters, 1, otherColParameters.Length - 1)
                NewDocColList = Mid(NewDocColList, 1, NewDocColList.Length - 1)

                ' Completes the VALUES list with the fixed columns. For block 7 and login admin it
                ' ends in "7,getdate(),'admin', @nuevofolio, 1, 1", matching CVE_BLOQ, FHA_ALTA,
                ' USUARIO, NUM_DOC, ESTATUS_ACT, CONT_ENC.
                NewCOLList = NewCOLList & cve_bloq & ",getdate(),'" & EscapeLiteral(Configuracion.gUSUARIO.Login) & "', @nuevofolio" & ", 1, 1"
                ' The SET list already ends in a comma, so this closes it and marks every updated
                ' row with ESTATUS_ACT = 1.
                UpdateKeyColParameters += " ESTATUS_ACT = 1"

                otherColList = Mid(otherColList, 1, otherColList.Length - 1)
                ' Removes "AND " from the last " AND " of the match predicate, as WHERE_ is
                ' trimmed above.
                OldCOLList = Mid(OldCOLList, 1, OldCOLList.Length - 4)

                ' The query returns a row only when the procedure already exists, which decides
                ' between ALTER and CREATE.
                strSQL = "IF OBJECT_ID('dbo.usp_CLS_ACTUALIZA_" & tablaID & "') IS NOT NULL " & vbCrLf
                strSQL += "SELECT 1 AS RESPUESTA"

                Configuracion.daConfig.DataAdapter.SelectCommand.CommandText = strSQL

                dtError = New DataTable("Respuesta")
                Configuracion.daConfig.DataAdapter.Fill(dtError)

                If dtError.Rows.Count > 0 Then
                    ' Alterar el stored procedure
                    CREATE_STORED_PROCEDURE = "ALTER PROCEDURE [dbo].[usp_CLS_ACTUALIZA_" & tablaID & "] " & vbCrLf
                Else
                    ' Crear el stored procedure
                    CREATE_STORED_PROCEDURE = "CREATE PROCEDURE [dbo].[usp_CLS_ACTUALIZA_" & tablaID & "] " & vbCrLf
                End If

                ' Actualizar valores
                Encabezado = "SET ANSI_NULLS ON" + vbCrLf
                Encabezado = Encabezado + "GO" + vbCrLf
                Encabezado = Encabezado + "SET ANSI_WARNINGS ON" + vbCrLf
                Encabezado = Encabezado + "GO" + vbCrLf

                ' Documentation comments
                Encabezado = "-- Author:		Ing. Ramiro Soto" + vbCrLf
                ' Now stamps the generation time, so the header text changes each time the
                ' procedure is regenerated.
                Encabezado = Encabezado & "-- Create date: " & Now & vbCrLf
                Encabezado = Encabezado & "-- Description:	Procedimiento de actualización de Books Virtuales" & vbCrLf
                Encabezado = Encabezado & "-- Clase/Modulo: CLS_ACTUALIZABOOKVIRTUAL" & vbCrLf
                Encabezado = Encabezado + "-- =============================================" + vbCrLf

                strSQL = Encabezado & CREATE_STORED_PROCEDURE
                ' @folioAct only serves as the starting folio when dbCONF_BLOQ has no row for
                ' @cve_bloq.
                strSQL = strSQL & "@cve_bloq int, @folioAct int" + vbCrLf
                strSQL = strSQL & "AS" + vbCrLf
                strSQL = strSQL & "BEGIN" + vbCrLf
                strSQL = strSQL & "-- SET NOCOUNT ON added to prevent extra result sets from" + vbCrLf
                strSQL = strSQL & "-- interfering with SELECT statements." + vbCrLf
                strSQL = strSQL & "SET NOCOUNT ON;" + vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "/*****************************************************************************************" + vbCrLf
                strSQL = strSQL & "Variables" + vbCrLf
                strSQL = strSQL & "******************************************************************************************/" + vbCrLf
                strSQL = strSQL & strDeclaraTemp
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "DECLARE @contador bigint" + vbCrLf
                strSQL = strSQL & "DECLARE @existentes int" + vbCrLf
                strSQL = strSQL & "DECLARE @inserciones int" + vbCrLf
                strSQL = strSQL & "DECLARE @borrados int" + vbCrLf
                strSQL = strSQL & "DECLARE @primeraAct int" + vbCrLf
                strSQL = strSQL & "DECLARE @Actualizados int" + vbCrLf
                strSQL = strSQL & "DECLARE @nuevofolio int" + vbCrLf
                strSQL = strSQL + vbCrLf
                ' Freshly declared T-SQL variables are NULL; these ISNULL assignments start the
                ' counters at zero so the later additions do not stay NULL.
                strSQL = strSQL & "select @contador = isnull(@contador,0)" + vbCrLf
                strSQL = strSQL & "select @existentes = isnull(@existentes,0)" + vbCrLf
                strSQL = strSQL & "select @inserciones = isnull(@inserciones,0)" + vbCrLf
                strSQL = strSQL & "select @borrados = isnull(@borrados,0)" + vbCrLf
                strSQL = strSQL + vbCrLf
                ' A count of zero selects the bulk first load; any other count selects the
                ' row-by-row update path.
                strSQL = strSQL & "SELECT @primeraAct = COUNT(" & colName & ") FROM [" & tablaID & "]" + vbCrLf
                strSQL = strSQL & vbTab & "select @primeraAct = isnull(@primeraAct,0)" + vbCrLf
                strSQL = strSQL + vbCrLf

                If Proveedor = 1 Then
                    Dim ConsultaColumnas As String = Mid(NewDocColParameters, 1, NewDocColParameters.Length - 1)
                    ' WHERE 1>2 returns no rows, so SELECT INTO only creates #VBTemp with the
                    ' local columns' types. OPENQUERY then fills it from the linked server named
                    ' server-database. The column list loses its brackets, and quotes are doubled
                    ' because the Oracle query is nested inside a T-SQL literal.
                    strSQL = strSQL & String.Format("Select {0} into #VBTemp from {1} where 1>2", ConsultaColumnas, tablaID) & vbCrLf
                    strSQL += "INSERT #VBTemp " + vbCrLf
                    strSQL = strSQL & "SELECT * FROM OPENQUERY([" & EscapeIdentifier(USERVIDOR & "-" & BDATOS) & "],'SELECT " & EscapeLiteral(ConsultaColumnas.Replace("[", "").Replace("]", "")) & " FROM " & EscapeLiteral(USUARIO & "." & TABLA) & "')" + vbCrLf
                End If

                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "    IF @primeraAct = 0" & vbCrLf
                strSQL = strSQL & "    BEGIN" & vbCrLf

                If Proveedor = 1 Then
                    strSQL = strSQL & "        INSERT " & tablaID & " (" & NewDocColParameters & " CVE_BLOQ, FHA_ALTA, USUARIO, NUM_DOC, ESTATUS_ACT)" & vbCrLf
                    ' The first load inserts every source row with NUM_DOC set to 1 as a
                    ' placeholder.
                    strSQL = strSQL & "        SELECT " & NewDocColParameters & " " & cve_bloq & ",getdate()" & ",'" & EscapeLiteral(Configuracion.gUSUARIO.Login) & "', 1, 1  FROM #VBTemp " & vbCrLf
                Else
                    strSQL = strSQL & "        INSERT " & tablaID & " (" & NewDocColParameters & " CVE_BLOQ, FHA_ALTA, USUARIO, NUM_DOC, ESTATUS_ACT)" & vbCrLf
                    strSQL = strSQL & "        SELECT " & NewDocColParameters & " " & cve_bloq & ",getdate()" & ",'" & EscapeLiteral(Configuracion.gUSUARIO.Login) & "', 1, 1  FROM [" & EscapeIdentifier(USERVIDOR) & "].[" & EscapeIdentifier(BDATOS) & "].[" & EscapeIdentifier(ESQUEMA) & "].[" & EscapeIdentifier(TABLA) & "]" & vbCrLf
                End If

                ' Captured at once because the next statement resets @@RowCount. It holds the next
                ' free folio; for example, 250 inserted rows store FOL_ACT 251.
                strSQL = strSQL & "        SET @Actualizados = @@RowCount + 1" & vbCrLf
                strSQL = strSQL + vbCrLf
                ' Replaces the placeholder by copying each row's CVE_ENC into NUM_DOC.
                strSQL = strSQL & "        UPDATE " & tablaID & " SET NUM_DOC = CVE_ENC" & vbCrLf

                strSQL = strSQL & "        UPDATE dbCONF_BLOQ SET FOL_ACT = @Actualizados" & " WHERE CVE_BLOQ = @cve_bloq" & vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "    END" & vbCrLf
                strSQL = strSQL & "    ELSE" & vbCrLf
                strSQL = strSQL & "    BEGIN" & vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        -- OBTENGO EL NUMERO DE FOLIO PARA EL NUMERO DE DOCUMENTO" + vbCrLf
                strSQL = strSQL & vbTab & "SET @nuevofolio = @folioAct" + vbCrLf
                ' A SELECT assignment that finds no row leaves the variable unchanged, so
                ' @folioAct survives only when the block has no dbCONF_BLOQ row.
                strSQL = strSQL & "           SELECT @nuevofolio = FOL_ACT FROM dbCONF_BLOQ WHERE CVE_BLOQ = @cve_bloq" + vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        DECLARE #VIRTUALORIGENCURSOR CURSOR LOCAL" + vbCrLf
                strSQL = strSQL & "        FOR " & vbCrLf

                If Proveedor = 1 Then
                    ' The anti-join keeps only source rows that have no local row equal on all
                    ' copied columns, that is rows that are new or changed. Unchanged rows never
                    ' reach the loop.
                    strSQL = strSQL & "            SELECT " & otherColList & "  FROM #VBTemp ORIGEN LEFT JOIN " & tablaID & " DESTINO ON (" & OldCOLList & ")" & " WHERE DESTINO." & colName & " IS NULL" & vbCrLf
                Else
                    strSQL = strSQL & "            SELECT " & otherColList & "  FROM [" & EscapeIdentifier(USERVIDOR) & "].[" & EscapeIdentifier(BDATOS) & "].[" & EscapeIdentifier(ESQUEMA) & "].[" & EscapeIdentifier(TABLA) & "] ORIGEN LEFT JOIN " & tablaID & " DESTINO ON (" & OldCOLList & ")" & " WHERE DESTINO." & colName & " IS NULL" & vbCrLf
                End If

                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        OPEN #VIRTUALORIGENCURSOR" + vbCrLf
                strSQL = strSQL & "        FETCH #VIRTUALORIGENCURSOR" + vbCrLf
                strSQL = strSQL & "        INTO " + otherColParameters + vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        WHILE @@FETCH_STATUS = 0" + vbCrLf
                strSQL = strSQL & "        BEGIN" + vbCrLf
                strSQL = strSQL + vbCrLf
                ' A changed row is found by its key columns and overwritten. @@ROWCOUNT is read
                ' right after it, before any other statement can reset it.
                strSQL = strSQL & "            UPDATE [" + tablaID + "] SET " + UpdateKeyColParameters + " WHERE " & WHERE_ & vbCrLf
                strSQL = strSQL & "            SET @Actualizados = @@ROWCOUNT" + vbCrLf
                strSQL = strSQL & "            IF @Actualizados > 0" + vbCrLf
                strSQL = strSQL & "            BEGIN" + vbCrLf
                strSQL = strSQL & "                SET @existentes = @existentes + 1" + vbTab + vbCrLf
                strSQL = strSQL & "            END" & vbCrLf
                strSQL = strSQL & "            ELSE" & vbCrLf
                strSQL = strSQL & "            BEGIN" + vbCrLf

                ' No local row has this key, so the row is inserted with the current folio as
                ' NUM_DOC, and the folio then advances by one.
                strSQL = strSQL & "               INSERT INTO [" & tablaID & "] (" & NewDocColParameters & "CVE_BLOQ,FHA_ALTA,USUARIO, NUM_DOC, ESTATUS_ACT, CONT_ENC)" & " VALUES(" & NewCOLList & ")" + vbCrLf
                strSQL = strSQL & "               SET @inserciones = @inserciones + 1" + vbCrLf
                strSQL = strSQL & "               SET @nuevofolio = @nuevofolio + 1 " + vbCrLf
                strSQL = strSQL & "            END" + vbCrLf
                strSQL = strSQL & "               " + vbCrLf
                strSQL = strSQL & "            SET @contador = @contador + 1" + vbCrLf
                ' Writes the running count of fetched rows to UAVANCEACT after each row, so the
                ' configuration table shows progress while the loop runs.
                strSQL = strSQL & "            UPDATE dbCONF_TRANSFVIRTUAL SET UAVANCEACT = @contador WHERE UCVE_BLOQ = @cve_bloq" + vbCrLf
                strSQL = strSQL & "            FETCH #VIRTUALORIGENCURSOR" + vbCrLf
                strSQL = strSQL & "            INTO " + otherColParameters + vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        END" + vbCrLf
                strSQL = strSQL + vbCrLf
                strSQL = strSQL & "        CLOSE #VIRTUALORIGENCURSOR" + vbCrLf
                strSQL = strSQL & "        DEALLOCATE #VIRTUALORIGENCURSOR" + vbCrLf
                strSQL = strSQL + vbCrLf
                ' Se borran documentos

                If Proveedor = 1 Then
                    ' This runs after the updates, so changed rows already match. Only local rows
                    ' absent from the source are deleted. The source holds only the copied
                    ' columns, not the marker column, so the test is NOT EXISTS.
                    strSQL = strSQL & "        DELETE " & tablaID & "  FROM " & tablaID & " DESTINO WHERE NOT EXISTS (SELECT 1 FROM #VBTemp ORIGEN WHERE " & OldCOLList & ")" & vbCrLf
                Else
                    ' Runs after the loop, so updated and inserted rows already match; only local
                    ' rows absent from the source are removed.
                    strSQL = strSQL & "        DELETE " & tablaID & "  FROM " & tablaID & " DESTINO WHERE NOT EXISTS (SELECT 1 FROM [" & EscapeIdentifier(USERVIDOR) & "].[" & EscapeIdentifier(BDATOS) & "].[" & EscapeIdentifier(ESQUEMA) & "].[" & EscapeIdentifier(TABLA) & "] ORIGEN WHERE " & OldCOLList & ")" & vbCrLf
                End If

                ' Captured directly after DELETE, which is the statement whose count it reports.
                strSQL = strSQL & "        SET @borrados = @@ROWCOUNT" + vbCrLf + vbCrLf
                ' Saves the next free folio. For example, FOL_ACT 251 with three inserts gives
                ' NUM_DOC 251, 252 and 253 and stores 254.
                strSQL = strSQL & "        UPDATE dbCONF_BLOQ SET FOL_ACT = @nuevofolio" & " WHERE CVE_BLOQ = @cve_bloq" + vbCrLf + vbCrLf
                strSQL = strSQL & "    END" + vbCrLf

                If Proveedor = 1 Then
                    ' Placed after the IF/ELSE, so the temporary table is dropped on both the
                    ' first-load and update paths.
                    strSQL = strSQL & "	DROP TABLE #VBTemp" & vbCrLf
                End If

                strSQL = strSQL & "END" + vbCrLf

                ' Runs the whole CREATE or ALTER text as a single batch on the system connection.
                SqlHelper.ExecuteNonQuery(strSQL, [GLOBAL].CONFIG.SystemConnectionString)

                If Create_Index Then
                    ' Crear el indice para mejorar el suministro
                    CheckSQL = "CREATE" + vbCrLf
                    ' For block 7 with keys FOLIO and SERIE this yields IDX_dbENCV7_FOLIO_SERIE on
                    ' ([FOLIO], [SERIE]). If an index of that name already exists, the statement
                    ' fails and the Catch skips the configuration update below.
                    CheckSQL = CheckSQL + "INDEX [" + EscapeIdentifier(IdxName) + "] ON [dbo].[" + tablaID + "] (" + CREDAT + ")" + vbCrLf
                    CheckSQL = CheckSQL + "ON [PRIMARY]" + vbCrLf
                    SqlHelper.ExecuteNonQuery(CheckSQL, [GLOBAL].CONFIG.SystemConnectionString)
                End If

                ' Actualiza la tabla de Transferencia para almacenar el Nombre del Procedimiento Almacendo y asociarlo al bloque
                strSQL = "UPDATE dbCONF_TRANSFVIRTUAL SET USTOREDPROCEDURE = " + "'" + "usp_CLS_ACTUALIZA_" + tablaID + "'" + " WHERE UCVE_BLOQ = " & cve_bloq

                SqlHelper.ExecuteNonQuery(strSQL, [GLOBAL].CONFIG.SystemConnectionString)

            End If

        Catch ex As Exception
            ' Every error in this method ends here: it is shown to the user and the Sub returns
            ' normally.
            MessageBox.Show("Error en la función GenerateStoreProcedure(" & ex.TargetSite.Name.Trim() & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the source table's columns through connString. The lookup filters by table name only,
    ''' not by schema.
    ''' </summary>
    Private Sub obtenSchemaOrigen(ByVal TablaOrigen As String)
        Try
            Dim CLS_SQLTransferenciaOrigen As New EVRERA.DataAccess.CLS_DATA(connString)

            ' Se obtienen las tablas origen 
            CLS_SQLTransferenciaOrigen.SetDataAdapter_("SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = '" + EscapeLiteral(TablaOrigen) + "'")

            dtSchemaOrigen = New DataTable("TablaOrigen")
            CLS_SQLTransferenciaOrigen.DataAdapter.Fill(dtSchemaOrigen)

        Catch ex As Exception
            MessageBox.Show("Error en la función obtenSchemaOrigen(" & ex.TargetSite.Name.Trim() & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Shared Function EscapeIdentifier(ByVal name As String) As String
        ' Doubles closing brackets so a name stays inside its [ ] delimiters; for example, A]B
        ' becomes A]]B, and Nothing becomes an empty string.
        Return If(name, String.Empty).Replace("]", "]]")
    End Function

    Private Shared Function EscapeLiteral(ByVal value As String) As String
        ' Doubles single quotes for use inside a T-SQL string literal; for example, it's becomes
        ' it''s, and Nothing becomes an empty string.
        Return If(value, String.Empty).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Tells whether a local column also exists in the source by searching dtSchemaOrigen.
    ''' DataTable.Select compares strings without regard to case by default, so a local name matches
    ''' the upper-case names Oracle reports.
    ''' </summary>
    Private Function ExisteenOrigen(ByVal colName As String) As Boolean

        Try
            ' If dtSchemaOrigen was never filled, this throws; the Catch shows the error and the
            ' function falls through to its default result, False, so the column is skipped.
            Dim DataROWS() As DataRow = dtSchemaOrigen.Select("COLUMN_NAME = '" + colName.Trim + "'", "", DataViewRowState.CurrentRows)
            If DataROWS.Length > 0 Then
                Return True

            Else
                Return False
            End If

        Catch ex As Exception
            MessageBox.Show("Error en la función ExisteenOrigen(" & ex.TargetSite.Name.Trim() & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Reads the Oracle source columns from all_tab_columns, with owner and table passed as bind
    ''' parameters. Oracle compares these values with case, so they must match the stored names
    ''' exactly.
    ''' </summary>
    Private Sub obtenSchemaOrigenOracle(ByVal OwnerOrigen As String, ByVal TablaOrigen As String)
        Dim OracleConn As Oracle.ManagedDataAccess.Client.OracleConnection = Nothing
        Try
            OracleConn = New Oracle.ManagedDataAccess.Client.OracleConnection(connString)
            OracleConn.Open()
            Dim oCommand As Oracle.ManagedDataAccess.Client.OracleDataAdapter
            Dim oDataSet As DataSet
            oCommand = New Oracle.ManagedDataAccess.Client.OracleDataAdapter("SELECT COLUMN_NAME,DATA_TYPE,DATA_LENGTH FROM all_tab_columns WHERE OWNER=:owner AND TABLE_NAME=:tabla", OracleConn)
            ' A Nothing owner or table is sent as NULL; the equality test then matches no row, and
            ' dtSchemaOrigen ends up empty.
            oCommand.SelectCommand.Parameters.Add(New Oracle.ManagedDataAccess.Client.OracleParameter("owner", If(OwnerOrigen, CObj(DBNull.Value))))
            oCommand.SelectCommand.Parameters.Add(New Oracle.ManagedDataAccess.Client.OracleParameter("tabla", If(TablaOrigen, CObj(DBNull.Value))))
            oDataSet = New DataSet
            oCommand.Fill(oDataSet, "TablaOrigen")
            ' Only COLUMN_NAME is consulted later, so this result's use of DATA_LENGTH instead of
            ' CHARACTER_MAXIMUM_LENGTH does not affect ExisteenOrigen.
            dtSchemaOrigen = oDataSet.Tables(0)
        Catch ex As Exception
            MessageBox.Show("Error en la función obtenSchemaOrigen(" & ex.TargetSite.Name.Trim() & "): " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes the connection whether the query succeeded or failed; it stays Nothing when
            ' the constructor itself threw.
            If OracleConn IsNot Nothing Then OracleConn.Close()
        End Try
    End Sub

End Class
End Namespace
