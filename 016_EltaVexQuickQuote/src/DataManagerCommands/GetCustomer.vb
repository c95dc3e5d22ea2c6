Namespace DataManagerCommands
    ''' <summary>
    ''' Reads one customer row; the optional columns in the select depend on which columns the
    ''' caller reports as present on the table.
    ''' </summary>
    Friend Class GetCustomer
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary> Creates a command that will return information from the customer table for a single customer. </summary>
        ''' <param name="customerNumber">The customer number. </param>
        ''' <param name="custResstrExists">Indicates that cust_resstr exists on the customer table </param>
        ''' <param name="accumNumExists">Indicates that accum_num exists on the customer table </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal customerNumber As String, ByVal custResstrExists As Boolean, ByVal accumNumExists As Boolean)
            MyBase.New(connection, GetQueryText(custResstrExists, accumNumExists))
            AddParameterWithValue("cust_no", customerNumber)
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal custResstrExists As Boolean, ByVal accumNumExists As Boolean) As String
            Dim Sql As New System.Text.StringBuilder(200)
            Sql.Append("SELECT cust_no, charge_cust ")
            ' Each optional column brings its own leading comma, so either can be dropped alone;
            ' with both set the list is cust_no, charge_cust, accum_num, cust_resstr.
            If accumNumExists Then
                Sql.Append(", accum_num ")
            End If
            If custResstrExists Then
                Sql.Append(", cust_resstr ")
            End If
            Sql.Append(" FROM customer WHERE cust_no = @cust_no ")

            Return Sql.ToString()
        End Function


#End Region


    End Class
End Namespace
