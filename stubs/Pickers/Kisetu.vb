' Stand-in for the maker's picker Frm季節選択.mFrm季節選択: a modal list of the company's
' seasons (KISETU) in a code range, with ticks; 選択 hands back every listed row with its tick,
' 戻る hands back nothing.
Imports System.Data.OracleClient

Namespace Frm季節選択

    Public Class mFrm季節選択
        Inherits Form

        Public Structure K_Data
            Dim intCd As Integer
            Dim strNM As String
            Dim blnSEL As Boolean
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mstr名称 As String = "季節"
        ''' <summary>11 = every row ticked on the first load.</summary>
        Public mint季節選択 As Integer
        Public mintKisetu_S As Integer = 0
        Public mintKisetu_E As Integer = 999999999
        ''' <summary>
        ''' 0 = load from the master; otherwise show again the first mintKisetu_Max rows of mudtKISETU_SET.
        ''' </summary>
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As K_Data
        Public mblnOutFlag As Boolean

        Private WithEvents mpick As PickerParts.ListPicker

        Public Sub New()
            mpick = New PickerParts.ListPicker(Me, "KISETU", "Frm季節選択")
        End Sub

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim saved As Object()() = Nothing
            If mintKisetu_Max > 0 Then
                saved = mudtKISETU_SET.Take(mintKisetu_Max).Select(
                    Function(u) New Object() {u.intCd, u.strNM, u.blnSEL}).ToArray()
            End If
            mpick.Open(mcnnMate, gobjcommDB, mstr名称, mint季節選択,
                       mintKisetu_S, mintKisetu_E, saved)
        End Sub

        Private Sub mpick_Chosen(ByVal rows As DataTable) Handles mpick.Chosen
            mintKisetu_Max = rows.Rows.Count
            mudtKISETU_SET = rows.Rows.Cast(Of DataRow)().Select(Function(r) New K_Data With {
                .intCd = CInt(r("CD")), .strNM = CStr(r("NM")), .blnSEL = CBool(r("SEL"))}).ToArray()
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
