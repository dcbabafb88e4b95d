Imports WELDELIX

''' <summary>
''' Does the payroll menu program's part: picks the run from the arguments and creates its class.
''' </summary>
Module Program
    Sub Main(args As String())
        Select Case If(args.Length > 0, args(0), "")
            Case "nippo"
                Dim n As New NippoShukei
                n.Update_Main()
            Case "syoyo"
                Dim s As New SyoyoKeisan(CInt(args(1)))
            Case "nencho"
                Dim k As New NenchoKeisan(CInt(args(1)))
            Case Else
                Console.WriteLine("usage: nippo | syoyo 0|1 | nencho 1|2|3")
        End Select
    End Sub
End Module
