' Stand-in for the maker's picker Frm店舗選択.mFrm店舗選択: a modal list of the company's
' shops (TENPO) in a code range, with ticks; 選択 hands back every listed row with its tick,
' 戻る hands back nothing.
Imports System.Data.OracleClient

Namespace Frm店舗選択

    Public Class mFrm店舗選択
        Inherits Form

        Public Structure T_Data
            Dim intCd As Integer
            Dim strTNM As String
            Dim blnTSEL As Boolean
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mstr名称 As String = "店舗"
        ''' <summary>11 = every row ticked on the first load.</summary>
        Public mint店舗選択 As Integer
        Public mintTenpo_S As Integer = 0
        Public mintTenpo_E As Integer = 999999999
        ''' <summary>
        ''' 0 = load from the master; otherwise show again the first mintTenpo_Max rows of mudtTENPO_SET.
        ''' </summary>
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As T_Data
        Public mblnOutFlag As Boolean

        Private WithEvents mpick As PickerParts.ListPicker

        Public Sub New()
            mpick = New PickerParts.ListPicker(Me, "TENPO", "Frm店舗選択")
        End Sub

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim saved As Object()() = Nothing
            If mintTenpo_Max > 0 Then
                saved = mudtTENPO_SET.Take(mintTenpo_Max).Select(
                    Function(u) New Object() {u.intCd, u.strTNM, u.blnTSEL}).ToArray()
            End If
            mpick.Open(mcnnMate, gobjcommDB, mstr名称, mint店舗選択,
                       mintTenpo_S, mintTenpo_E, saved)
        End Sub

        Private Sub mpick_Chosen(ByVal rows As DataTable) Handles mpick.Chosen
            mintTenpo_Max = rows.Rows.Count
            mudtTENPO_SET = rows.Rows.Cast(Of DataRow)().Select(Function(r) New T_Data With {
                .intCd = CInt(r("CD")), .strTNM = CStr(r("NM")), .blnTSEL = CBool(r("SEL"))}).ToArray()
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
