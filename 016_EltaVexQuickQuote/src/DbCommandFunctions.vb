' Shared helpers for building ADO.NET commands: adding OleDb parameters, writing Guid and string
' values into parameters with empty values mapped to DBNull, and generating INSERT and UPDATE text
' from a command's parameter list. Callers add the parameters first and then call
' CreateStandardInsertCommandText or CreateStandardUpdateCommandText. Both read the command's
' Parameters collection and use each parameter name as a column name. A separate diagnostic
' routine walks private fields of a connection through reflection and reports, as XML-like text,
' the readers and commands still registered on it. The class keeps no state.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.OleDb
Public NotInheritable Class DbCommandFunctions
#Region " Private Code "
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, because every member is
    ''' Shared.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Public Functions "
#Region " AddParameter "
    ''' <summary>
    ''' Shorthand for an input, non-nullable parameter with the provider's default size; it forwards
    ''' to the five-argument overload below.
    ''' </summary>
    Public Shared Function AddParameter(ByVal command As OleDbCommand, ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
        Return AddParameter(command, parameterName, oleDbType, ParameterDirection.Input, False)
    End Function

    ''' <summary>
    ''' Same as above but with an explicit size, which matters for variable-length types; it
    ''' forwards to the six-argument overload.
    ''' </summary>
    Public Shared Function AddParameter(ByVal command As OleDbCommand, ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer) As OleDbParameter
        Return AddParameter(command, parameterName, oleDbType, size, ParameterDirection.Input, False)
    End Function

    Public Shared Function AddParameter(ByVal command As OleDbCommand, ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal direction As ParameterDirection, ByVal isNullable As Boolean) As OleDbParameter
        ' Parameters.Add both creates the parameter and attaches it to the command, so the
        ' Direction and IsNullable settings below apply to the parameter the command will use.
        Dim result As OleDbParameter = command.Parameters.Add(parameterName, oleDbType)
        result.Direction = direction
        result.IsNullable = isNullable

        Return result
    End Function

    Public Shared Function AddParameter(ByVal command As OleDbCommand, ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean) As OleDbParameter
        Dim result As OleDbParameter = command.Parameters.Add(parameterName, oleDbType, size)
        result.Direction = direction
        result.IsNullable = isNullable

        Return result
    End Function
#End Region
#Region " Getting value "
    Public Shared Sub SetParameterValue(ByVal param As IDataParameter, ByVal value As System.Guid)
        SetParameterValue(param, value, False)
    End Sub
    ''' <summary>
    ''' Maps Guid.Empty to DBNull and otherwise writes the value in the form the parameter's DbType
    ''' expects: the Guid itself for a Guid type, or its string form for any of the four string
    ''' types.
    ''' </summary>
    Public Shared Sub SetParameterValue(ByVal param As IDataParameter, ByVal value As System.Guid, ByVal useNull As Boolean)
        If value = System.Guid.Empty Then
            If useNull Then
                value = Nothing
            Else
                value = System.Guid.Empty
            End If
        End If

        If value = System.Guid.Empty Then
            param.Value = DBNull.Value
        Else
            ' For a DbType outside the listed cases, Value is left as it was.
            Select Case param.DbType
                Case DbType.Guid
                    param.Value = value
                Case DbType.String, DbType.StringFixedLength, DbType.AnsiString, DbType.AnsiStringFixedLength
                    param.Value = value.ToString()
            End Select
        End If
    End Sub

    Public Shared Sub SetParameterValue(ByVal param As IDataParameter, ByVal value As String)
        SetParameterValue(param, value, False)
    End Sub
    ''' <summary>
    ''' A null or empty string becomes DBNull when useNull is True and an empty string otherwise, so
    ''' the caller chooses whether blank text is stored as NULL or as ''.
    ''' </summary>
    Public Shared Sub SetParameterValue(ByVal param As IDataParameter, ByVal value As String, ByVal useNull As Boolean)
        If value Is Nothing OrElse String.IsNullOrEmpty(value) Then
            If useNull Then
                value = Nothing
            Else
                value = String.Empty
            End If
        End If

        If value Is Nothing Then
            param.Value = DBNull.Value
        Else
            Select Case param.DbType
                Case DbType.Guid
                    ' The text must be in a format the Guid constructor accepts; anything else,
                    ' including an empty string when useNull is False, makes the constructor throw
                    ' FormatException.
                    param.Value = New Guid(value)
                Case DbType.String, DbType.StringFixedLength, DbType.AnsiString, DbType.AnsiStringFixedLength
                    param.Value = value
            End Select
        End If
    End Sub
#End Region

#Region "Create Queries "

    ''' <summary>
    ''' Builds an INSERT whose column list and VALUES list both come from the command's parameters,
    ''' in collection order, so parameters must be named exactly like the columns and without the @
    ''' prefix, which is added here.
    ''' </summary>
    Public Shared Sub CreateStandardInsertCommandText(ByVal command As IDbCommand, ByVal tableName As String)
        Dim sqlBuilder As New StringBuilder()
        Dim inParamBuilder As New StringBuilder()
        Dim firstParam As Boolean

        sqlBuilder.AppendFormat("INSERT INTO {0} (", tableName)
        sqlBuilder.AppendLine()
        inParamBuilder.AppendLine("VALUES (")

        firstParam = True
        ' Both builders get their separator on the same pass, so columns and placeholders stay
        ' paired one to one; firstParam suppresses the comma before the first entry.
        For Each param As IDataParameter In command.Parameters
            If Not firstParam Then
                sqlBuilder.AppendLine(",")
            End If

            sqlBuilder.Append("       ")
            sqlBuilder.Append(param.ParameterName)

            If Not firstParam Then
                inParamBuilder.AppendLine(",")
            End If

            inParamBuilder.Append("       @")
            inParamBuilder.Append(param.ParameterName)

            firstParam = False
        Next param

        ' For table Quote with parameters Id and Name, the result reads INSERT INTO Quote ( Id,
        ' Name ) VALUES ( @Id, @Name ), with each item on its own indented line; with no
        ' parameters both lists come out empty.
        sqlBuilder.AppendLine().AppendLine(")")
        inParamBuilder.AppendLine().AppendLine(")")

        ' The VALUES part is appended only after the column list has been closed, so the two
        ' halves stay in SQL order.
        sqlBuilder.Append(inParamBuilder)

        command.CommandText = sqlBuilder.ToString()
    End Sub

    ''' <summary>
    ''' Builds an UPDATE that sets each parameter's column from the placeholder of the same name and
    ''' filters on keyParameterName.
    ''' </summary>
    Public Shared Sub CreateStandardUpdateCommandText(ByVal command As IDbCommand, ByVal tableName As String, ByVal keyParameterName As String)
        Dim sqlBuilder As New StringBuilder()

        sqlBuilder.AppendFormat("UPDATE {0} SET", tableName)
        sqlBuilder.AppendLine()
        Dim firstParam As Boolean = True
        For Each param As IDataParameter In command.Parameters
            If Not firstParam Then
                sqlBuilder.AppendLine(",")
            End If

            ' If the key is one of the parameters, it is written into the SET list too; parameters
            ' Id and Name with key Id give UPDATE t SET Id = @Id, Name = @Name WHERE Id = @Id.
            sqlBuilder.Append("       ").Append(param.ParameterName).Append(" = @").Append(param.ParameterName)

            firstParam = False
        Next param

        ' keyParameterName serves both as the column name and, with @ added, as the placeholder,
        ' so a parameter with that exact name is needed for the WHERE clause to bind.
        sqlBuilder.AppendLine().Append(" WHERE ").Append(keyParameterName).Append(" = @").Append(keyParameterName).AppendLine()

        command.CommandText = sqlBuilder.ToString()
    End Sub

#End Region

#Region " IsNull and NullIfEmpty Functions "

    ''' <summary>
    ''' Returns DBNull.Value for Guid.Empty, so the result can be assigned straight to a parameter's
    ''' Value; any other Guid is returned boxed.
    ''' </summary>
    Public Shared Function NullIfEmpty(ByVal value As Guid) As Object
        If value = System.Guid.Empty Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Null and empty strings both become DBNull; whitespace-only text is returned unchanged.
    ''' </summary>
    Public Shared Function NullIfEmpty(ByVal value As String) As Object
        If String.IsNullOrEmpty(value) Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function

#End Region

#Region " Find Open Connections "
    ''' <summary>
    ''' Returns a text report of the live objects still registered on the connection, or an empty
    ''' string when the reference collection field or its value is absent.
    ''' </summary>
    Public Shared Function GetReferencedObjects(ByVal con As System.Data.Common.DbConnection) As String
        Dim result As New StringBuilder()

        ' This is an example that demonstrates finding future drop connections:
        ' http://www.eggheadcafe.com/microsoft/Csharp/35462325/detect-whos-using-the-sqlconnection.aspx

        ' Simply attempting to close the connection and working around the error or attempting to 
        ' set the state to Closed will not work because the error occurs when the underlying 
        ' provider attempts to set the state.  ADO.NET is just a thin layer of abstraction. 

        Dim conType As Type = con.GetType()
        ' Reads the provider's private inner connection object by field name through reflection,
        ' so the result depends on the framework's internal field layout.
        Dim innerConFI As System.Reflection.FieldInfo = conType.GetField("_innerConnection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim innerCon As Object = innerConFI.GetValue(con)
        Dim innerConType As Type = innerCon.GetType

        ' Get DataReaders registered with DataSets
        Dim refColFI As System.Reflection.FieldInfo

        ' For SqlConnection the reference collection field is looked up two base types above the
        ' inner connection's type; for other providers it is looked up one level up.
        If TypeOf con Is System.Data.SqlClient.SqlConnection Then
            refColFI = innerConType.BaseType.BaseType.GetField("_referenceCollection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Else
            refColFI = innerConType.BaseType.GetField("_referenceCollection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        End If

        If refColFI Is Nothing Then
            Return ""
        End If

        Dim refColValue As Object = refColFI.GetValue(innerCon)

        If refColValue Is Nothing Then
            Return ""
        End If

        ' The collection's base type keeps its entries in a private array named _items, and the
        ' array's Length sets the loop bound below.
        Dim refColStore As Object = refColValue.GetType.BaseType.GetField("_items", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(refColValue)
        Dim itemCount As Integer = TryCast(refColStore, Array).Length
        Dim refType As Type = refColStore.GetType
        ' The GetValue(Integer) method is fetched once and then invoked for each index, because
        ' the store is only known as Object here.
        Dim getValue As Reflection.MethodInfo = refType.GetMethod("GetValue", New Type() {GetType(Integer)})
        Dim i As Integer
        Dim targetDataReaderRef As Object
        Dim isAlive As Boolean
        Dim inUse As Boolean
        Dim target As Object
        Dim targetCmd As System.Data.Common.DbCommand

        ' The timestamp uses local time in the current culture's short date and long time formats.
        result.AppendFormat("<ReferencedItems timestamp=""{0}"">" & Environment.NewLine, _
            DateTime.Now.ToShortDateString() & " " & DateTime.Now.ToLongTimeString())
        For i = 0 To itemCount - 1
            targetDataReaderRef = getValue.Invoke(refColStore, New Object() {i})

            ' Each entry exposes HasTarget, InUse and Target properties; only entries whose
            ' HasTarget is True are reported, with the array index as the id.
            isAlive = CType(targetDataReaderRef.GetType.GetProperty("HasTarget").GetValue(targetDataReaderRef, Nothing), Boolean)

            If isAlive Then
                inUse = CType((targetDataReaderRef.GetType.GetProperty("InUse").GetValue(targetDataReaderRef, Nothing)), Boolean)
                target = targetDataReaderRef.GetType.GetProperty("Target").GetValue(targetDataReaderRef, Nothing)
                result.AppendFormat("  <Item id=""{0}"" inUse=""{1}""  type=""{2}""  hashCode=""{3}"">" & Environment.NewLine, _
                    i, inUse, target.GetType(), target.GetHashCode())

                targetCmd = Nothing
                ' A data reader's command is read from its non-public Command property; any
                ' failure there leaves targetCmd as Nothing, and the item is then written without
                ' a Command element.
                If TypeOf target Is System.Data.Common.DbDataReader Then
                    Dim targetDr As System.Data.Common.DbDataReader = TryCast(target, System.Data.Common.DbDataReader)
                    Try
                        targetCmd = TryCast(target.GetType.GetProperty("Command", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target, Nothing), System.Data.Common.DbCommand)
                    Catch
                        ' Ignore Error Here.
                    End Try
                ElseIf TypeOf target Is System.Data.Common.DbCommand Then
                    targetCmd = TryCast(target, System.Data.Common.DbCommand)
                End If

                If targetCmd IsNot Nothing Then
                    Dim targetCmdProps() As Reflection.PropertyInfo = targetCmd.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

                    result.AppendFormat("    <Command type=""{0}"" hashCode=""{1}"">" & Environment.NewLine, targetCmd.GetType(), targetCmd.GetHashCode())
                    For Each prop As Reflection.PropertyInfo In targetCmdProps
                        ' Only primitive and String properties are written as child elements, each
                        ' through ToString; other public properties are left out except
                        ' Connection, which is handled next.
                        If prop.PropertyType.IsPrimitive OrElse prop.PropertyType Is GetType(String) Then
                            result.AppendFormat("      <{0}>{1}</{0}>" & Environment.NewLine, prop.Name, prop.GetValue(targetCmd, Nothing).ToString())
                        End If
                        ' For the Connection property, the connection's type, hash code and State
                        ' are written first, followed by its own primitive and String properties
                        ' in the same way.
                        If prop.PropertyType Is GetType(System.Data.Common.DbConnection) AndAlso prop.Name = "Connection" Then
                            Dim targetConnection As System.Data.Common.DbConnection = TryCast(prop.GetValue(targetCmd, Nothing), System.Data.Common.DbConnection)
                            result.AppendFormat("      <Connection> type=""{0}"" hashCode=""{1}""" & Environment.NewLine, targetConnection.GetType(), targetConnection.GetHashCode())
                            result.AppendFormat("        <State>{0}</State>" & Environment.NewLine, targetConnection.State.ToString())

                            Dim targetConProps() As Reflection.PropertyInfo = targetConnection.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                            For Each targetConProp As Reflection.PropertyInfo In targetConProps
                                If targetConProp.PropertyType.IsPrimitive OrElse targetConProp.PropertyType Is GetType(String) Then
                                    result.AppendFormat("        <{0}>{1}</{0}>" & Environment.NewLine, targetConProp.Name, targetConProp.GetValue(targetConnection, Nothing).ToString())
                                End If

                            Next
                            result.AppendLine("      </Connection>")
                        End If
                    Next
                    result.AppendLine("      </Command>")
                End If
                result.AppendLine("    </Item>")
            End If
        Next
        result.AppendLine("</ReferencedItems>")
        Return result.ToString()
    End Function
#End Region

#End Region

End Class
