' Wraps the coupon administration stored procedures: search, detail with orders, insert, delete
' and update. Most methods follow one sequence: CreateCommand names the procedure, AddParameter
' attaches each value by name, and RunCommand either returns a reader or ignores rows.
' ReturnCouponDetails instead builds two Exec strings and hands them to GetNestedData, which joins
' each coupon to its orders on CouponID. Every method rethrows whatever it catches, so failures
' still reach the caller.
Imports System.Data.SqlClient
Namespace SolleVel.BusinessClasses
Public Class Coupons
    Inherits BaseClasses.DataLayer

    Public Function ReturnCouponSearch(ByVal couponID As String, ByVal couponName As String, _
   ByVal webUserID As String, ByVal ERPCustID As String, ByVal Email As String, _
   ByVal issuedFromDate As String, ByVal issuedToDate As String, ByVal expireFromDate As String, _
   ByVal expireToDate As String, ByVal couponStatusID As String) As DataSet
        Try
            ' Every filter, including the dates and the status ID, is passed on as a string
            ' exactly as given, with no conversion here.
            CreateCommand("spwcAdminCouponsReturnCouponSearch")
            AddParameter("CouponID", couponID)
            AddParameter("CouponName", couponName)
            AddParameter("UserID", webUserID)
            AddParameter("ERPCustID", ERPCustID)
            AddParameter("Email", Email)
            AddParameter("IssuedFromDate", issuedFromDate)
            AddParameter("IssuedToDate", issuedToDate)
            AddParameter("ExpireFromDate", expireFromDate)
            AddParameter("ExpireToDate", expireToDate)
            AddParameter("CouponStatusID", couponStatusID)

            ' The reader is cast to SqlDataReader and copied into a DataSet, so callers get a
            ' result that no longer depends on the reader.
            Return ConvertDataReaderToDataSet(CType(RunCommand(OutputType.ReturnReader), SqlDataReader))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ReturnCouponDetails(ByVal couponID As String) As DataSet
        Try
            ' Doubling each single quote keeps the ID inside one quoted literal, so AB'C becomes
            ' 'AB''C'. Both queries use the same ID, so parent and child rows share the CouponID
            ' key.
            Dim sqlProcParent As String = "Exec spwcAdminCouponsReturnCouponDetails @CouponID = '" & Replace(couponID, "'", "''") & "'"
            Dim sqlProcChild As String = "Exec spwcAdminCouponsReturnCouponOrders @CouponID = '" & Replace(couponID, "'", "''") & "'"

            Return GetNestedData("tblCoupons", sqlProcParent, "tblCouponOrders", sqlProcChild, "CouponID", BaseClasses.Common.NestedData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub InsertCoupons(ByVal name As String, ByVal description As String, ByVal issuedate As Date, _
    ByVal expirationDate As Date, ByVal couponAmount As Decimal, ByVal numCoupons As Integer)
        Try
            CreateCommand("spwcAdminCouponsInsertCoupons")
            AddParameter("CouponName", name)
            AddParameter("Description", description)
            ' ToShortDateString drops the time of day and formats in the current culture.
            ' UpdateCoupons sends ToString instead, which keeps the time, so inserted and updated
            ' dates reach the procedures in different text forms.
            AddParameter("IssueDate", issuedate.ToShortDateString())
            AddParameter("ExpirationDate", expirationDate.ToShortDateString())
            AddParameter("CouponAmount", couponAmount)
            AddParameter("NumCoupons", numCoupons)
            RunCommand(OutputType.IgnoreRows)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub DeleteCoupons(ByVal couponID As String)
        Try
            CreateCommand("spwcAdminCouponsDeleteCoupons")
            AddParameter("CouponID", couponID)
            RunCommand(OutputType.IgnoreRows)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub UpdateCoupons(ByVal couponID As String, _
    ByVal name As String, ByVal description As String, ByVal status As String, _
    ByVal issuedate As Date, ByVal expirationDate As Date, ByVal couponAmount As Decimal, _
    ByVal numCoupons As Integer)
        Try
            CreateCommand("spwcAdminCouponsUpdateCoupons")
            AddParameter("CouponID", couponID)
            AddParameter("CouponName", name)
            AddParameter("Description", description)
            AddParameter("Status", status)
            AddParameter("IssueDate", issuedate.ToString())
            AddParameter("ExpirationDate", expirationDate.ToString())
            AddParameter("CouponAmount", couponAmount)
            AddParameter("NumCoupons", numCoupons)
            RunCommand(OutputType.IgnoreRows)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
End Namespace
