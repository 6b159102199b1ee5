' Stand-in for the suite's aggregation dialog Frm集計明細: it reads the sales and stock records
' of the file store (OracleStore.vb), applies the filters the program set, groups and sums into
' gudtOutTable_1. Only the members SK2551 uses.
Imports System.Data.OracleClient

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>A filter (blnWhereFlag, lngFrom..lngTo) and grouping order (intGroup) per column.</summary>
        Public Structure 基本項目
            Public intGroup As Integer
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
        End Structure

        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure

        Public Structure 取得項目
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
        End Structure

        Public Structure ソート項目
            Public intSort As Integer
        End Structure

        Public gcnnMate As OracleConnection
        Public gPara基本(40) As 基本項目
        Public gPara明細(20) As 明細項目
        Public gPara取得(60) As 取得項目
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnTanaJanFlag As Boolean
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""

        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        ''' <summary>True when the last run was stopped with 中止.</summary>
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable

        ''' <summary>Resets every parameter: no filter, no grouping, no free list, no flags.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(40)
            ReDim gPara明細(20)
            ReDim gPara取得(60)
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            gblnTanaJanFlag = False
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            mudtTENPO_SET = New Integer() {}
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
            mudtBUMON_SET = New Integer() {}
            mintBUMON_Free_MAX = 0
            mblnBumonFree = False
            mudtSIIRE_SET = New Integer() {}
            mintSIIRE_Free_MAX = 0
            mblnSiireFree = False
            mudtMAKER_SET = New Integer() {}
            mintMAKER_Free_MAX = 0
            mblnMakerFree = False
            mudtKISETU_SET = New Integer() {}
            mintKISETU_Free_MAX = 0
            mblnKisetuFree = False
        End Sub

    End Class

End Namespace
