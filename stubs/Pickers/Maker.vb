' Stand-in for the maker's picker Frmメーカー選択.mFrmメーカー選択: a modal list of the company's
' makers (MAKER) in a code range, with ticks; 選択 hands back every listed row with its tick,
' 戻る hands back nothing.
Imports System.Data.OracleClient

Namespace Frmメーカー選択

    Public Class mFrmメーカー選択
        Inherits Form

        Public Structure M_Data
            Dim intCd As Integer
            Dim strNM As String
            Dim blnSEL As Boolean
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mstr名称 As String = "メーカー"
        ''' <summary>11 = every row ticked on the first load.</summary>
        Public mintメーカー選択 As Integer
        Public mintmaker_S As Integer = 0
        Public mintmaker_E As Integer = 999999999
        ' The group (分類) range of field 5. The masters here carry no 分類, so it is not applied.
        Public mintGroup_S As Integer = 0
        Public mintGroup_E As Integer = Integer.MaxValue
        ''' <summary>
        ''' 0 = load from the master; otherwise show again the first mintmaker_Max rows of mudtmaker_SET.
        ''' </summary>
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As M_Data
        Public mblnOutFlag As Boolean

        Private WithEvents mpick As PickerParts.ListPicker

        Public Sub New()
            mpick = New PickerParts.ListPicker(Me, "MAKER", "Frmメーカー選択")
        End Sub

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim saved As Object()() = Nothing
            If mintmaker_Max > 0 Then
                saved = mudtmaker_SET.Take(mintmaker_Max).Select(
                    Function(u) New Object() {u.intCd, u.strNM, u.blnSEL}).ToArray()
            End If
            mpick.Open(mcnnMate, gobjcommDB, mstr名称, mintメーカー選択,
                       mintmaker_S, mintmaker_E, saved)
        End Sub

        Private Sub mpick_Chosen(ByVal rows As DataTable) Handles mpick.Chosen
            mintmaker_Max = rows.Rows.Count
            mudtmaker_SET = rows.Rows.Cast(Of DataRow)().Select(Function(r) New M_Data With {
                .intCd = CInt(r("CD")), .strNM = CStr(r("NM")), .blnSEL = CBool(r("SEL"))}).ToArray()
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
