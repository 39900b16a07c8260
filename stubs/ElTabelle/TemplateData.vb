' Stand-in for GrapeCity.Win.ElTabelle (MultiRowSheet grid): TemplateData, the layout of the
' sheet's column header rows, loaded from the form's resx entry "mrsMEISAI.Data" as text.
'
' Text format: one line per header row, cells separated by "|", each cell
'   caption,field,width[,format]
' caption  the header text; field  the DataSource column shown in that cell of each record block
' (empty: no field); width  the column width in pixels (a column takes the largest width written
' in it); format  optional .NET format string for the value (the rest of the cell, commas allowed).
' Blank lines and the spaces around each line and each part are ignored.
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        ' (row, column)
        Public Property Cells As TemplateCell(,) = New TemplateCell(-1, -1) {}
        Public Property ColumnWidths As Integer() = New Integer() {}

        Public Shared Function Parse(text As String) As TemplateData
            Dim lines = text.Replace(vbCr, "").Split(ChrW(10)).Select(Function(l) l.Trim()).Where(Function(l) l <> "").ToList()
            Dim rows = lines.Select(Function(l) l.Split("|"c)).ToList()
            Dim columns = If(rows.Count = 0, 0, rows.Max(Function(r) r.Length))
            Dim t As New TemplateData
            t.Cells = New TemplateCell(rows.Count - 1, columns - 1) {}
            t.ColumnWidths = New Integer(columns - 1) {}
            For r = 0 To rows.Count - 1
                For c = 0 To columns - 1
                    Dim parts = If(c < rows(r).Length, rows(r)(c).Split(New Char() {","c}, 4), New String() {})
                    Dim cell As New TemplateCell
                    If parts.Length > 0 Then cell.Caption = parts(0).Trim()
                    If parts.Length > 1 Then cell.Field = parts(1).Trim()
                    If parts.Length > 2 AndAlso parts(2).Trim() <> "" Then cell.Width = CInt(parts(2).Trim())
                    If parts.Length > 3 Then cell.Format = parts(3).Trim()
                    t.Cells(r, c) = cell
                    t.ColumnWidths(c) = Math.Max(t.ColumnWidths(c), cell.Width)
                Next
            Next
            Return t
        End Function
    End Class

    Public Class TemplateCell
        Public Property Caption As String = ""
        Public Property Field As String = ""
        Public Property Width As Integer
        Public Property Format As String = ""
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return TemplateData.Parse(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

End Namespace
