''' <summary>The suggestions of a drop-down list, matching the typed text also where accents differ ("galon" finds "Galón").</summary>
Public Class CustomAutoCompleteSuggestHelper
    Inherits AutoCompleteSuggestHelper

    Public Sub New(owner As RadDropDownListElement)
        MyBase.New(owner)
    End Sub

    Protected Overrides Function DefaultFilter(item As RadListDataItem) As Boolean
        ' Accents are removed from both the item text and the typed filter, then case is ignored;
        ' in Contains mode a match anywhere counts, otherwise only at the start.
        Dim texto = SinAcentos(If(item.Text, "")), buscado = SinAcentos(Filter)
        If SuggestMode = SuggestMode.Contains Then Return texto.IndexOf(buscado, StringComparison.CurrentCultureIgnoreCase) >= 0
        Return texto.StartsWith(buscado, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Shared Function SinAcentos(s As String) As String
        ' FormD splits an accented letter into its base letter and combining marks; dropping the
        ' NonSpacingMark characters leaves the base, so "ó" becomes "o".
        Return New String(s.Normalize(Text.NormalizationForm.FormD).Where(Function(c) Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark).ToArray())
    End Function

End Class
