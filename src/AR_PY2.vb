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

    Partial Friend Class aq
        Public abn As String, abo As Double, abp As AR_PY

        Partial Friend Class ar

            Public abr As DataTable
            Public abs, abt, abu As Double, abv As Double, abw As Double, abx As Double, aby As Double, abz As Double, aca As Integer, acb As Double
            Public acc As aq

            Public Sub acd(r As DataGridViewRow)
                aca += 1
                abu = ToDouble(r.Cells(8).Value, acc.abp.P_DEC_AMT_FOR)
                abt = ToDouble(r.Cells(9).Value, acc.abp.P_DEC_AMT_FOR)
                abs = ToDouble(r.Cells(11).Value, acc.abp.P_DEC_AMT_FOR)
                abv = ToDouble((abu + abt + abs), acc.abp.P_DEC_AMT_FOR)

                ' Rows.Find needs a primary key on abr and matches cell 0 against it. With no
                ' matching row the rate is 1.0, so abx equals abv.
                Dim currency As DataRow = abr.Rows.Find(r.Cells(0).Value)
                acb = If(IsNothing(currency), 1.0, ToDouble(currency(1), acc.abp.P_DEC_RATE_FOR))
                abx = ToDouble(abv * acb, acc.abp.P_DEC_AMT_FUN)
                acc.abp.FUN_AR_NET = ToDouble(acc.abp.FUN_AR_NET + abx, acc.abp.P_DEC_AMT_FUN)
                ' These split amounts are converted with acc.abo, while abx above uses the rate
                ' looked up for this row.
                abz = ToDouble(abu * acc.abo, acc.abp.P_DEC_AMT_FUN)
                aby = ToDouble(abt * acc.abo, acc.abp.P_DEC_AMT_FUN)
                abw = ToDouble(abs * acc.abo, acc.abp.P_DEC_AMT_FUN)
                ' The line number is the grid index plus one, so detail lines start at 1.
                acc.abp.Ds.Tables(0).Rows.Add(acc.abn, (r.Index + 1),
                                            r.Cells(0).Value,
                                            acc.abp.T_CLA.Text.Trim, r.Cells(7).Value,
                                            abu, abt, abs, abz, aby, abw)
            End Sub
        End Class

        Friend Class at

            Public ace, acf As Double

            Public Sub New()

            End Sub

            ''' <summary>
            ''' acg is not copied, so set it before calling ach.
            ''' </summary>
            Public Sub New(other As at)
                If other Is Nothing Then Return
                acf = other.acf
                ace = other.ace
            End Sub

            Public Sub ach(r As DataGridViewRow)
                ace = ToDouble(r.Cells(4).Value, acg.abp.P_DEC_AMT_FOR)
                ' The net here uses P_DEC_AMT_FOR, whereas acd adds to it with P_DEC_AMT_FUN.
                acg.abp.FUN_AR_NET = ToDouble(acg.abp.FUN_AR_NET + ace, acg.abp.P_DEC_AMT_FOR)
                acf = ToDouble(ace * acg.abo, acg.abp.P_DEC_AMT_FUN)
                ' Only the second amount and its converted value are set; the other amount columns
                ' are zero.
                acg.abp.Ds.Tables(0).Rows.Add(acg.abn, (r.Index + 1),
                                              r.Cells(0).Value,
                                              r.Cells(2).Value, r.Cells(3).Value,
                                              0, ace, 0, 0, acf, 0)
            End Sub
            Public acg As aq
        End Class
        Friend Class au

            Public aci As Integer

            Public Sub New()

            End Sub
            ''' <summary>
            ''' acj is not copied, so set it before calling ack or acl.
            ''' </summary>
            Public Sub New(other As au)
                If other Is Nothing Then Return
                aci = other.aci
            End Sub

            Public Sub ack(r As DataRow)
                r(0) = acj.abn
            End Sub
            Public Sub acl(r As DataRow)
                r(0) = acj.abn
                r(1) = aci
                ' Rows get aci, aci+1, … in call order; ack sets only the key.
                aci += 1
            End Sub
            Public acj As aq
        End Class
    End Class
    Friend Class av
        Public acm, acn, aco As Double
        Public acp As AR_PY
        Public Sub New()

        End Sub

        Public Sub New(other As av)
            If other Is Nothing Then Return
            acn = other.acn
            acm = other.acm
            acp = other.acp
            aco = other.aco
        End Sub

        Public Sub acq(r As DataGridViewRow)
            ' Totals keep growing across calls; use a new instance to restart from zero.
            aco += ToDouble(r.Cells(8).Value, acp.P_DEC_AMT_FOR)
            acm += ToDouble(r.Cells(11).Value, acp.P_DEC_AMT_FOR)
            acn += ToDouble(r.Cells(9).Value, acp.P_DEC_AMT_FOR)
        End Sub
        Public Sub acr(r As DataGridViewRow)
            acn += ToDouble(r.Cells(4).Value, acp.P_DEC_AMT_FOR)
        End Sub

    End Class
    Friend Class aw

        Public acs As Double()
        Public act As AR_PY

        Public Sub New()

        End Sub

        Public Sub New(other As aw)
            If other Is Nothing Then Return
            acs = other.acs
            act = other.act
        End Sub

        Public Function acu(r As DataGridViewRow) As Boolean
            ' Balance is cell 5 minus cells 8 and 11 (100 - 30 - 5 = 65), compared for exact
            ' equality with acs(0) only, so acs needs at least one element.
            Return (ToDouble((ToDouble(r.Cells(5).Value, act.P_DEC_AMT_FOR) - ToDouble(r.Cells(8).Value, act.P_DEC_AMT_FOR) - ToDouble(r.Cells(11).Value, act.P_DEC_AMT_FOR)), act.P_DEC_AMT_FOR) = ToDouble(acs(0), act.P_DEC_AMT_FOR))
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
        ' The names the popup handlers read (AR_PY.9.vb) for the fields set above.
        T_CUS_DET = T_ID : T_EMP_DET = T_CUS : T_MET_DET = T_EMP : DGV_MET_DET = T_METH : DGV_ACC_DET = T_ACC : DGV_CLA_DET = T_CLA
    End Enum
End Class
