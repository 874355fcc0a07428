Imports System.Globalization
Imports System.Reflection
Imports BankingApiLibrary
Imports BankingApiLibrary.Models

' 001's verbs: the bank gateway client (Register, Transaction) called as the accounting
' program calls it through COM; the gateway's address is the setting BankApiBaseUrl.
Module Bank
    Function Run(verb As String, a As String()) As Integer
        Dim reg As New Register(), txn As New Transaction()
        Select Case verb
            Case "licence"   ' <dongleid> <urn>
                Console.WriteLine("licensed: " & reg.CheckLicenses(New BankingLicenseModel With {.DongelId = a(0), .URN = a(1)}))
            Case "register"   ' <corpid> <userid> <urn> [aliasid]
                Print(reg.NewRegister(New RegisterModel With {.CORPID = a(0), .USERID = a(1), .URN = a(2), .ALIASID = If(a.Length > 3, a(3), Nothing)}))
            Case "regstatus"   ' <corpid> <userid> <urn>
                Print(reg.RegisterStatus(User(a)))
            Case "regcallback"   ' <userid>
                Print(reg.RegisterCallBack(a(0)))
            Case "deregister"   ' <corpid> <userid> <urn>
                Print(reg.DeRegister(User(a)))
            Case "otp"   ' <corpid> <userid> <urn> [uniqueid]
                Dim t = Payment(a, If(a.Length > 3, a(3), txn.GetUniqueId()))
                Console.WriteLine("UNIQUEID: " & t.UNIQUEID)
                Print(txn.GenerateOTP(t))
            Case "pay"   ' <corpid> <userid> <urn> <debitacc> <creditacc> <ifsc> <amount> <payeename> [txntype] [remarks]; the OTP is asked for
                Dim t = Payment(a, txn.GetUniqueId())
                t.DEBITACC = a(3) : t.CREDITACC = a(4) : t.IFSC = a(5) : t.AMOUNT = Double.Parse(a(6), CultureInfo.InvariantCulture) : t.PAYEENAME = a(7)
                t.TXNTYPE = If(a.Length > 8, a(8), "TPA") : t.REMARKS = If(a.Length > 9, a(9), "") : t.CURRENCY = "INR" : t.CUSTOMERINDUCED = "N"
                Console.WriteLine("UNIQUEID: " & t.UNIQUEID)
                Dim otp = txn.GenerateOTP(t)
                Print(otp)
                If Not otp.Status Then Return 1
                Console.Write("OTP: ")
                t.OTP = Console.ReadLine()
                Print(txn.MakeTransaction(t))
            Case "txnstatus"   ' <corpid> <userid> <urn> <uniqueid>
                Print(txn.TransactionStatus(Payment(a, a(3))))
            Case "txncallback"   ' <reqid>
                Print(txn.TransactionCallBack(a(0)))
            Case "balance"   ' <corpid> <userid> <urn> <accountno>
                Print(txn.BalanceFetch(New BalanceInqueryModel With {.CORPID = a(0), .USERID = a(1), .URN = a(2), .ACCOUNTNO = a(3)}))
            Case "statement"   ' <corpid> <userid> <urn> <accountno> <fromdate> <todate>  (yyyy-MM-dd)
                Print(txn.BankStatement(New BankStatementModel With {.CORPID = a(0), .USERID = a(1), .URN = a(2), .ACCOUNTNO = a(3),
                    .FROMDATE = Date.Parse(a(4), CultureInfo.InvariantCulture), .TODATE = Date.Parse(a(5), CultureInfo.InvariantCulture)}))
            Case "demo"
                Print(txn.Demo())
        End Select
        Return 0
    End Function

    Private Function User(a As String()) As RegisterModel
        Return New RegisterModel With {.CORPID = a(0), .USERID = a(1), .URN = a(2)}
    End Function

    Private Function Payment(a As String(), uniqueId As String) As TransactionModel
        Return New TransactionModel With {.CORPID = a(0), .USERID = a(1), .URN = a(2), .UNIQUEID = uniqueId}
    End Function

    ' prints each field of a reply, and of each record it holds
    Private Sub Print(o As Object, Optional indent As String = "")
        If o Is Nothing Then Console.WriteLine(indent & "(no reply)") : Return
        For Each p As PropertyInfo In o.GetType().GetProperties()
            Dim v = p.GetValue(o)
            If TypeOf v Is Array Then
                Console.WriteLine(indent & p.Name & ":")
                For Each item In CType(v, Array)
                    Print(item, indent & "  ")
                    Console.WriteLine()
                Next
            Else
                Console.WriteLine(indent & p.Name & ": " & Convert.ToString(v, CultureInfo.InvariantCulture))
            End If
        Next
    End Sub
End Module
