' Stand-in for the maker's picker Frm部門選択.mFrm部門選択: a modal list of the company's
' departments (BUMON) in a code range, with ticks; 選択 hands back every listed row with its tick,
' 戻る hands back nothing.
Imports System.Data.OracleClient

Namespace Frm部門選択

    Public Class mFrm部門選択
        Inherits Form

        Public Structure B_Data
            Dim intCd As Integer
            Dim strBNM As String
            Dim blnBSEL As Boolean
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mstr名称 As String = "部門"
        ''' <summary>11 = every row ticked on the first load.</summary>
        Public mint部門選択 As Integer
        Public mintBumon_S As Integer = 0
        Public mintBumon_E As Integer = 999999999
        ' The group (分類) range of field 5. The masters here carry no 分類, so it is not applied.
        Public mintGroup_S As Integer = 0
        Public mintGroup_E As Integer = Integer.MaxValue
        ''' <summary>
        ''' 0 = load from the master; otherwise show again the first mintBumon_Max rows of mudtBUMON_SET.
        ''' </summary>
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As B_Data
        Public mblnOutFlag As Boolean

        Private WithEvents mpick As PickerParts.ListPicker

        Public Sub New()
            mpick = New PickerParts.ListPicker(Me, "BUMON", "Frm部門選択")
        End Sub

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim saved As Object()() = Nothing
            If mintBumon_Max > 0 Then
                saved = mudtBUMON_SET.Take(mintBumon_Max).Select(
                    Function(u) New Object() {u.intCd, u.strBNM, u.blnBSEL}).ToArray()
            End If
            mpick.Open(mcnnMate, gobjcommDB, mstr名称, mint部門選択,
                       mintBumon_S, mintBumon_E, saved)
        End Sub

        Private Sub mpick_Chosen(ByVal rows As DataTable) Handles mpick.Chosen
            mintBumon_Max = rows.Rows.Count
            mudtBUMON_SET = rows.Rows.Cast(Of DataRow)().Select(Function(r) New B_Data With {
                .intCd = CInt(r("CD")), .strBNM = CStr(r("NM")), .blnBSEL = CBool(r("SEL"))}).ToArray()
            mblnOutFlag = True
        End Sub

    End Class

End Namespace
