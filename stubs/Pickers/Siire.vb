' Stand-in for the maker's picker Frm仕入先選択.mFrm仕入先選択: a modal list of the company's
' suppliers (SIIRE) in a code range, with ticks; 選択 hands back every listed row with its tick,
' 戻る hands back nothing.
Imports System.Data.OracleClient

Namespace Frm仕入先選択

    Public Class mFrm仕入先選択
        Inherits Form

        Public Structure S_Data
            Dim intCd As Integer
            Dim strNM As String
            Dim blnSEL As Boolean
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mstr名称 As String = "仕入先"
        ''' <summary>11 = every row ticked on the first load.</summary>
        Public mint仕入先選択 As Integer
        Public mintSiire_S As Integer = 0
        Public mintSiire_E As Integer = 999999999
        ' The group (分類) range of field 5. The masters here carry no 分類, so it is not applied.
        Public mintGroup_S As Integer = 0
        Public mintGroup_E As Integer = Integer.MaxValue
        ''' <summary>
        ''' 0 = load from the master; otherwise show again the first mintSiire_Max rows of mudtSiire_SET.
        ''' </summary>
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As S_Data
        Public mblnOutFlag As Boolean

        Private WithEvents mpick As PickerParts.ListPicker

        Public Sub New()
            mpick = New PickerParts.ListPicker(Me, "SIIRE", "Frm仕入先選択")
        End Sub

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim saved As Object()() = Nothing
            If mintSiire_Max > 0 Then
                saved = mudtSiire_SET.Take(mintSiire_Max).Select(
                    Function(u) New Object() {u.intCd, u.strNM, u.blnSEL}).ToArray()
            End If
            mpick.Open(mcnnMate, gobjcommDB, mstr名称, mint仕入先選択,
                       mintSiire_S, mintSiire_E, saved)
        End Sub

        Private Sub mpick_Chosen(ByVal rows As DataTable) Handles mpick.Chosen
            mintSiire_Max = rows.Rows.Count
            mudtSiire_SET = rows.Rows.Cast(Of DataRow)().Select(Function(r) New S_Data With {
                .intCd = CInt(r("CD")), .strNM = CStr(r("NM")), .blnSEL = CBool(r("SEL"))}).ToArray()
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
