Imports CustomClass.CustomModule
Imports SYSMAIN.DBConnect
Imports System.Data
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.[Shared]
Imports CustomClass
Imports System.Data.OleDb
Imports System.Data.SqlClient


Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    Friend Class DetailWriter
        Public Num As String, Rate As Double, Owner As AR_PY

        Friend Class InvoiceLine

            Public InvoiceRates As DataTable
            Public Applied, Cash, Discount As Double, Total As Double, AppliedHome As Double, TotalHome As Double, CashHome As Double, DiscountHome As Double, Count As Integer, InvoiceRate As Double
            Public Writer As DetailWriter

            Public Sub Add(r As DataGridViewRow)
                Count += 1
                Discount = ToDouble(r.Cells(8).Value, Writer.Owner.P_DEC_AMT_FOR)
                Cash = ToDouble(r.Cells(9).Value, Writer.Owner.P_DEC_AMT_FOR)
                Applied = ToDouble(r.Cells(11).Value, Writer.Owner.P_DEC_AMT_FOR)
                Total = ToDouble((Discount + Cash + Applied), Writer.Owner.P_DEC_AMT_FOR)

                ' Rows.Find needs a primary key on InvoiceRates and matches cell 0 against it. With no
                ' matching row the rate is 1.0, so TotalHome equals Total.
                Dim InvoiceRow As DataRow = InvoiceRates.Rows.Find(r.Cells(0).Value)
                InvoiceRate = If(IsNothing(InvoiceRow), 1.0, ToDouble(InvoiceRow(1), Writer.Owner.P_DEC_RATE_FOR))
                TotalHome = ToDouble(Total * InvoiceRate, Writer.Owner.P_DEC_AMT_FUN)
                Writer.Owner.FUN_AR_NET = ToDouble(Writer.Owner.FUN_AR_NET + TotalHome, Writer.Owner.P_DEC_AMT_FUN)
                ' These split amounts are converted with Writer.Rate, while TotalHome above uses the rate
                ' looked up for this row.
                DiscountHome = ToDouble(Discount * Writer.Rate, Writer.Owner.P_DEC_AMT_FUN)
                CashHome = ToDouble(Cash * Writer.Rate, Writer.Owner.P_DEC_AMT_FUN)
                AppliedHome = ToDouble(Applied * Writer.Rate, Writer.Owner.P_DEC_AMT_FUN)
                ' The line number is the grid index plus one, so a line keeps its grid row's number.
                Writer.Owner.Ds.Tables(0).Rows.Add(Writer.Num, (r.Index + 1),
                                            r.Cells(0).Value,
                                            Writer.Owner.T_CLA.Text.Trim, r.Cells(7).Value,
                                            Discount, Cash, Applied, DiscountHome, CashHome, AppliedHome)
            End Sub
        End Class

        Friend Class GlLine

            Public Amount, AmountHome As Double

            Public Sub New()

            End Sub

            ''' <summary>
            ''' Writer is not copied, so set it before calling Add.
            ''' </summary>
            Public Sub New(other As GlLine)
                If other Is Nothing Then Return
                AmountHome = other.AmountHome
                Amount = other.Amount
            End Sub

            Public Sub Add(r As DataGridViewRow)
                Amount = ToDouble(r.Cells(4).Value, Writer.Owner.P_DEC_AMT_FOR)
                ' The net here uses P_DEC_AMT_FOR, whereas InvoiceLine.Add adds to it with P_DEC_AMT_FUN.
                Writer.Owner.FUN_AR_NET = ToDouble(Writer.Owner.FUN_AR_NET + Amount, Writer.Owner.P_DEC_AMT_FOR)
                AmountHome = ToDouble(Amount * Writer.Rate, Writer.Owner.P_DEC_AMT_FUN)
                ' Only the second amount and its converted value are set; the other amount columns
                ' are zero.
                Writer.Owner.Ds.Tables(0).Rows.Add(Writer.Num, (r.Index + 1),
                                              r.Cells(0).Value,
                                              r.Cells(2).Value, r.Cells(3).Value,
                                              0, Amount, 0, 0, AmountHome, 0)
            End Sub
            Public Writer As DetailWriter
        End Class
        Friend Class LineNumber

            Public NextLine As Integer

            Public Sub New()

            End Sub
            ''' <summary>
            ''' Writer is not copied, so set it before calling SetKey or SetKeyAndLine.
            ''' </summary>
            Public Sub New(other As LineNumber)
                If other Is Nothing Then Return
                NextLine = other.NextLine
            End Sub

            Public Sub SetKey(r As DataRow)
                r(0) = Writer.Num
            End Sub
            Public Sub SetKeyAndLine(r As DataRow)
                r(0) = Writer.Num
                r(1) = NextLine
                ' Rows get NextLine, NextLine+1, … in call order; SetKey sets only the key.
                NextLine += 1
            End Sub
            Public Writer As DetailWriter
        End Class
    End Class
    Friend Class Totals
        Public Applied, Cash, Discount As Double
        Public Owner As AR_PY
        Public Sub New()

        End Sub

        Public Sub New(other As Totals)
            If other Is Nothing Then Return
            Cash = other.Cash
            Applied = other.Applied
            Owner = other.Owner
            Discount = other.Discount
        End Sub

        Public Sub AddInvoiceLine(r As DataGridViewRow)
            ' Totals keep growing across calls; use a new instance to restart from zero.
            Discount += ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            Applied += ToDouble(r.Cells(11).Value, Owner.P_DEC_AMT_FOR)
            Cash += ToDouble(r.Cells(9).Value, Owner.P_DEC_AMT_FOR)
        End Sub
        Public Sub AddGlLine(r As DataGridViewRow)
            Cash += ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
        End Sub

    End Class
    Friend Class BalanceMatch

        Public Balance As Double()
        Public Owner As AR_PY

        Public Sub New()

        End Sub

        Public Sub New(other As BalanceMatch)
            If other Is Nothing Then Return
            Balance = other.Balance
            Owner = other.Owner
        End Sub

        Public Function Matches(r As DataGridViewRow) As Boolean
            ' The row's open amount is cell 5 minus cells 8 and 11 (100 - 30 - 5 = 65), compared for exact
            ' equality with Balance(0) only, so Balance needs at least one element.
            Return (ToDouble((ToDouble(r.Cells(5).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(11).Value, Owner.P_DEC_AMT_FOR)), Owner.P_DEC_AMT_FOR) = ToDouble(Balance(0), Owner.P_DEC_AMT_FOR))
        End Function
    End Class

    Public Enum CTRL_KEYPRESS As Integer
        T_ID = 0
        T_CUS = 1
        T_EMP = 2
        T_METH = 3
        T_ACC_DET = 4
        T_ACC = 5
        T_CLA = 6
        T_CLA_DET = 7
    End Enum
End Class
