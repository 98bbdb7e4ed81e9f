''' <summary>
''' The text column "adicionales" of some tables (caracteristica, salutacion_categoria,
''' formulario_configuracion, log) holds extra values as "clave=valor" pairs separated by ";".
''' </summary>
Friend Module Adicionales

    ''' <summary>Puts every pair of the text into the entity's extra values (getAdicional).</summary>
    Friend Sub CargarAdicionales(ent As EntidadBase, texto As String)
        For Each par In If(texto, "").Split(";"c)
            Dim i = par.IndexOf("="c)
            If i > 0 Then ent.setAdicional(par.Substring(0, i).Trim, par.Substring(i + 1).Trim)
        Next
    End Sub

    ''' <summary>The text with clave set to valor (added, or replacing the pair of the same key).</summary>
    Friend Function ConAdicional(texto As String, clave As String, valor As Object) As String
        Dim pares = If(texto, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).
            Where(Function(p) Not p.Split("="c)(0).Trim.Equals(clave, StringComparison.OrdinalIgnoreCase)).ToList
        pares.Add(clave & "=" & Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture).Replace(";", ","))
        Return String.Join(";", pares)
    End Function

End Module
