' Stand-ins for the maker's master helper libraries clsTENPO, clsDBNRI, clsBUNRI, clsBUMON, clsSIIRE,
' clsMAKER, clsHINBAN, clsSYOHN, clsSNAME, clsSYSTM, clsTANTO and clsTAXMF: each reads its master on
' the connection the program hands in, with the members the program calls.
Imports System.Data.OracleClient

Namespace MasterHelpers

    ''' <summary>What every master helper holds: the connection and the common object handed in.</summary>
    Public MustInherit Class mclsMaster
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>Runs a query whose values are parameters (name, value, name, value …); the first row or Nothing.</summary>
        Protected Function fncFirstRow(ByVal strSQL As String, ByVal ParamArray aryParam() As Object) As DataRow
            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            For i As Integer = 0 To aryParam.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(aryParam(i)), aryParam(i + 1))
            Next
            Dim dtb As New DataTable
            Using reader As OracleDataReader = cmd.ExecuteReader()
                dtb.Load(reader)
            End Using
            If dtb.Rows.Count = 0 Then Return Nothing
            Return dtb.Rows(0)
        End Function

        ''' <summary>The name NM of code CD of a company's master table; Nothing when there is none.</summary>
        Protected Function fncName(ByVal strTable As String, ByVal intKaisya As Integer, ByVal objCd As Object) As String
            Dim row As DataRow = fncFirstRow("SELECT NM FROM " & strTable & " WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", intKaisya, "CD", objCd)
            If row Is Nothing Then Return Nothing
            Return If(IsDBNull(row("NM")), "", CStr(row("NM")))
        End Function
    End Class

End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits MasterHelpers.mclsMaster
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrTENPO_Name As String = ""

        Public Function fncTENPO_Check() As Boolean
            mstrTENPO_Name = fncName("TENPO", mintKAISYA, mintCD)
            Return mstrTENPO_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsDBNRI
    Public Class mclsDBNRI
        Inherits MasterHelpers.mclsMaster
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Inherits MasterHelpers.mclsMaster
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrBUNRI_Name As String = ""

        Public Function fncBUNRI_Check() As Boolean
            mstrBUNRI_Name = fncName("BUNRI", mintKAISYA, mintCD)
            Return mstrBUNRI_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits MasterHelpers.mclsMaster
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrBumon_Name As String = ""

        Public Function fncBumon_Check() As Boolean
            mstrBumon_Name = fncName("BUMON", mintKaisya, mintCd)
            Return mstrBumon_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits MasterHelpers.mclsMaster
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits MasterHelpers.mclsMaster
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrMaker_Name As String = ""

        Public Function fncMaker_Check() As Boolean
            mstrMaker_Name = fncName("MAKER", mintKaisya, mintCd)
            Return mstrMaker_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsHINBAN
    Public Class mclsHINBAN
        Inherits MasterHelpers.mclsMaster
        Public mintKAISYA As Integer
        Public mstrHINBAN As String = ""
        Public mstrHINBAN_NM As String = ""

        ''' <summary>Finds the item number whatever its case, under any maker.</summary>
        Public Function Fnc品番_Check_2() As Boolean
            Dim row As DataRow = fncFirstRow("SELECT NM FROM HINBAN WHERE KAISYA = :KAISYA AND UPPER(HINBAN) = UPPER(:HINBAN)", "KAISYA", mintKAISYA, "HINBAN", mstrHINBAN)
            If row Is Nothing Then Return False
            mstrHINBAN_NM = If(IsDBNull(row("NM")), "", CStr(row("NM")))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits MasterHelpers.mclsMaster
        Public mintSyohnTenpoLock As Integer
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits MasterHelpers.mclsMaster

        Public Structure SNAME_Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNM As String
            Dim mdecVALUE1 As Decimal
            Dim mdecVALUE2 As Decimal
        End Structure
        Public mudtSNAME(0) As SNAME_Data

        ''' <summary>Reads the name-master row keyed by entry 0 (company, main, sub) into entry 0.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim row As DataRow = fncFirstRow("SELECT NM, NVL(VALUE1,0) AS VALUE1, NVL(VALUE2,0) AS VALUE2 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB",
                                                 "KAISYA", .mintKAISYA, "MAIN", .mintMAIN, "SUB", .mlngSUB)
                If row Is Nothing Then Return False
                .mstrNM = If(IsDBNull(row("NM")), "", CStr(row("NM")))
                .mdecVALUE1 = CDec(row("VALUE1"))
                .mdecVALUE2 = CDec(row("VALUE2"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits MasterHelpers.mclsMaster

        Public Structure SYSTM_Data
            Dim mintKAISYA As Integer
            Dim mintHASU As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
        End Structure
        Public mudtSYSTM(0) As SYSTM_Data

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTM_Data
        End Sub

        ''' <summary>Reads the system master of the company in entry 0; False when there is no row.</summary>
        Public Function fncシステム_get() As Boolean
            Dim row As DataRow = fncFirstRow("SELECT HASU, HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", mudtSYSTM(0).mintKAISYA)
            If row Is Nothing Then Return False
            mudtSYSTM(0).mintHASU = CInt(row("HASU"))
            mudtSYSTM(0).mintHAJIME = CInt(row("HAJIME"))
            mudtSYSTM(0).mintSIME = CInt(row("SIME"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits MasterHelpers.mclsMaster
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""

        Public Function fncTANTO_Check() As Boolean
            mstrTANTO_Name = fncName("TANTO", mintKAISYA, mlngCD)
            Return mstrTANTO_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace clsTAXMF
    Public Class mclsTAXMF
        Inherits MasterHelpers.mclsMaster
    End Class
End Namespace
