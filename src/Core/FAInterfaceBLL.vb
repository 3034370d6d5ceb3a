Imports System.Configuration
Imports Cylaza.Sysatro.CAS.Domain
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Data layer of the FA interface settings: reads the account master, the stored settings
    ''' and the module account rows, and saves them, on the database of the connection string
    ''' "FAInterface" in web.config. Database errors are passed on to the caller.
    ''' </summary>
    Public Class FAInterfaceBLL

        Private Function OpenConnection() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("FAInterface").ConnectionString)
            con.Open()
            Return con
        End Function

        Private Function GetTable(ByVal sql As String) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = OpenConnection()
                Using da As New NpgsqlDataAdapter(sql, con)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>Every account of the account master.</summary>
        Public Function FillData() As DataTable
            Return GetTable("SELECT nacc_code AS ""NACC_CODE"", cacc_desc AS ""CACC_DESC"" FROM fa_account ORDER BY cacc_desc")
        End Function

        ''' <summary>The posting types that the module account rows use.</summary>
        Public Function GetPostingType() As DataTable
            Return GetTable("SELECT postingtype AS ""POSTINGTYPE"" FROM fa_cash_account UNION SELECT postingtype FROM fa_bank_account UNION SELECT postingtype FROM fa_credit_account ORDER BY 1")
        End Function

        ''' <summary>The cash account row of each module.</summary>
        Public Function GetCashAccounts() As DataTable
            Return GetTable("SELECT modules_code AS ""MODULES_CODE"", postingtype AS ""POSTINGTYPE"", nacc_code AS ""NACC_CODE"" FROM fa_cash_account ORDER BY modules_code, postingtype")
        End Function

        ''' <summary>The bank account rows, each with its bank payment type.</summary>
        Public Function GetBankAccounts() As DataTable
            Return GetTable("SELECT modules_code AS ""MODULES_CODE"", bpc_paytypes AS ""Bpc_Paytypes"", postingtype AS ""POSTINGTYPE"", nacc_code AS ""NACC_CODE"" FROM fa_bank_account ORDER BY bpc_paytypes, modules_code")
        End Function

        Public Function GetBankPaymentType() As DataTable
            Return GetTable("SELECT bpc_paytypes AS ""Bpc_Paytypes"" FROM fa_bank_paytype ORDER BY bpc_paytypes")
        End Function

        ''' <summary>The credit account rows; POSTINGTYPE1 is the credit payment type.</summary>
        Public Function GetCreditAccounts() As DataTable
            Return GetTable("SELECT modules_code AS ""MODULES_CODE"", postingtype1 AS ""POSTINGTYPE1"", postingtype AS ""POSTINGTYPE"", nacc_code AS ""NACC_CODE"" FROM fa_credit_account ORDER BY postingtype1, modules_code")
        End Function

        Public Function GetCreditPaymentType() As DataTable
            Return GetTable("SELECT bpc_paytypes AS ""Bpc_Paytypes"" FROM fa_credit_paytype ORDER BY bpc_paytypes")
        End Function

        ''' <summary>The stored settings; where none are stored yet, the unset values (False, 0).</summary>
        Public Function GetParameterSettings() As FAInterfaceDto
            Dim objFAD As New FAInterfaceDto
            Dim dt As DataTable = GetTable("SELECT * FROM fa_parameter_settings WHERE id = 1")
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                For Each prop As Reflection.PropertyInfo In GetType(FAInterfaceDto).GetProperties()
                    prop.SetValue(objFAD, row(prop.Name.ToLowerInvariant()), Nothing)
                Next
            End If
            Return objFAD
        End Function

        ''' <summary>Stores the whole settings row: the first save creates it, later ones update it.</summary>
        Public Function SaveParameterSettings(ByVal objFAD As FAInterfaceDto) As Boolean
            Dim props As Reflection.PropertyInfo() = GetType(FAInterfaceDto).GetProperties()
            Dim names As New List(Of String)
            Dim updates As New List(Of String)
            Using con As NpgsqlConnection = OpenConnection()
                Using cmd As New NpgsqlCommand()
                    cmd.Connection = con
                    For Each prop As Reflection.PropertyInfo In props
                        Dim name As String = prop.Name.ToLowerInvariant()
                        names.Add(name)
                        updates.Add(name & " = EXCLUDED." & name)
                        cmd.Parameters.AddWithValue(name, prop.GetValue(objFAD, Nothing))
                    Next
                    cmd.CommandText = "INSERT INTO fa_parameter_settings (id, " & String.Join(", ", names) & ") VALUES (1, @" & String.Join(", @", names) & ") ON CONFLICT (id) DO UPDATE SET " & String.Join(", ", updates)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        End Function

        ''' <summary>Sets the account of each row of a table, found by its module code and posting type.</summary>
        Private Function SaveAccounts(ByVal table As String, ByVal rows As IEnumerable(Of Tuple(Of String, String, Integer))) As Boolean
            Using con As NpgsqlConnection = OpenConnection()
                For Each item As Tuple(Of String, String, Integer) In rows
                    Using cmd As New NpgsqlCommand("UPDATE " & table & " SET nacc_code = @nacc_code WHERE modules_code = @modules_code AND postingtype = @postingtype", con)
                        cmd.Parameters.AddWithValue("modules_code", item.Item1)
                        cmd.Parameters.AddWithValue("postingtype", item.Item2)
                        cmd.Parameters.AddWithValue("nacc_code", item.Item3)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
            Return True
        End Function

        Public Function SaveCashAc(ByVal aCashAc As List(Of FICashAc)) As Boolean
            Return SaveAccounts("fa_cash_account", aCashAc.Select(Function(a) Tuple.Create(a.ModuleCode, a.PostingType, a.Nacccode)))
        End Function

        Public Function SaveBankAc(ByVal aBankAc As List(Of FIBankAc)) As Boolean
            Return SaveAccounts("fa_bank_account", aBankAc.Select(Function(a) Tuple.Create(a.ModuleCode, a.PostingType, a.Nacccode)))
        End Function

        Public Function SaveCreditAc(ByVal aCreditAc As List(Of FICreditAc)) As Boolean
            Return SaveAccounts("fa_credit_account", aCreditAc.Select(Function(a) Tuple.Create(a.ModuleCode, a.PostingType, a.Nacccode)))
        End Function

    End Class

End Namespace
