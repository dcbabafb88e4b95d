' Stand-in for the maker's CKRBASELIBRARY (not to be had): only the members that WELDELIX calls.

Namespace CKRBASELIBRARY

    ''' <summary>
    ''' Loads the connection strings from the environment: WELDELIX_KYU for the payroll database
    ''' and WELDELIX_COM for the common one (the payroll database when unset).
    ''' </summary>
    Public Class CkrInit
        Public Const DEFAULT_CONNECTION As String = "Host=localhost;Username=weldelix;Password=weldelix;Database=weldelix"

        Public Sub New()
            CKRConnectionInfo.ConnectionStringKyu = If(Environment.GetEnvironmentVariable("WELDELIX_KYU"), DEFAULT_CONNECTION)
            CKRConnectionInfo.ConnectionStringCom = If(Environment.GetEnvironmentVariable("WELDELIX_COM"), CKRConnectionInfo.ConnectionStringKyu)
        End Sub
    End Class

    Public Class CKRConnectionInfo
        Public Shared Property ConnectionStringKyu As String
        Public Shared Property ConnectionStringCom As String
    End Class

    ''' <summary>
    ''' Conversions as VB's CInt, CLng, CDec and CStr; Nothing, DBNull or a value that does not
    ''' convert gives the default.
    ''' </summary>
    Public NotInheritable Class CkrFunc
        Public Shared Function CnvCInt(value As Object, Optional intDefault As Integer = 0) As Integer
            Try
                Return If(IsNothing(value) OrElse IsDBNull(value), intDefault, CInt(value))
            Catch ex As Exception
                Return intDefault
            End Try
        End Function

        Public Shared Function CnvCLng(value As Object, lngDefault As Long) As Long
            Try
                Return If(IsNothing(value) OrElse IsDBNull(value), lngDefault, CLng(value))
            Catch ex As Exception
                Return lngDefault
            End Try
        End Function

        Public Shared Function CnvCDec(value As Object, Optional decDefault As Decimal = 0) As Decimal
            Try
                Return If(IsNothing(value) OrElse IsDBNull(value), decDefault, CDec(value))
            Catch ex As Exception
                Return decDefault
            End Try
        End Function

        Public Shared Function CnvCStr(value As Object) As String
            Try
                Return If(IsNothing(value) OrElse IsDBNull(value), "", CStr(value))
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The maker's message boxes; with no window here each message is a line on the console.
    ''' </summary>
    Public NotInheritable Class CkrMessage
        Public Shared Sub ShowInfomation(message As String)
            Console.WriteLine(message)
        End Sub

        Public Shared Sub ShowErrorMessage(ex As Exception, message As String)
            Console.WriteLine("{0} {1}", message, ex.Message)
        End Sub
    End Class

End Namespace
