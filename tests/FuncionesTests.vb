''' <summary>
''' Checks three modFunciones helpers by their visible results. CerosAIzq is tested for padding,
''' GuardarGrillaExcel for the XML spreadsheet it writes, which is read back with LINQ to XML, and
''' FrmIngresar for what Validar and Tag give for typed and list input. Each test builds its own
''' inputs. The spreadsheet test writes to a temporary file with a Guid name and deletes it in
''' Finally, whether the assertions pass or not.
''' </summary>
Public Class FuncionesTests

    <Fact>
    Public Sub CerosAIzqRellenaHastaElLargo()
        ' The integer 12 is accepted as well as strings, and with True as the last argument the
        ' fill goes on the left.
        Assert.Equal("0012", modFunciones.FuncUtiles.CerosAIzq(12, 4, "0", True))
        ' The spaces around the value are expected to be dropped before padding, so three digits
        ' become eight.
        Assert.Equal("00000345", modFunciones.FuncUtiles.CerosAIzq(" 345 ", 8, "0", True))
        ' With False the fill character goes on the right instead.
        Assert.Equal("7xx", modFunciones.FuncUtiles.CerosAIzq("7", 3, "x", False))
        ' A value already longer than the length is expected back whole, not cut to four
        ' characters.
        Assert.Equal("123456", modFunciones.FuncUtiles.CerosAIzq(123456, 4, "0", True))
    End Sub

    <Fact>
    Public Sub DataGridView2ExcelEscribeLasFilasYColumnasVisibles()
        Using dgv As New DataGridView With {.AllowUserToAddRows = False}
            dgv.Columns.Add("nro", "Nro")
            dgv.Columns.Add("oculta", "Oculta")
            dgv.Columns.Add("cliente", "Cliente")
            ' The hidden column must not reach the file, which is why each row read back has two
            ' cells, not three.
            dgv.Columns("oculta").Visible = False
            dgv.Rows.Add(1501, "x", "Pérez & Hijos")
            dgv.Rows.Add(1502.5D, "y", "Gómez")
            Dim ruta = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xml")
            Try
                modFunciones.FuncUtiles.GuardarGrillaExcel(dgv, ruta, "Órdenes")
                Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
                Dim filas = XDocument.Load(ruta).Descendants(ss + "Row").Select(Function(r) r.Elements(ss + "Cell").Select(Function(c) c.Value).ToList).ToList
                Assert.Equal(3, filas.Count)
                Assert.Equal({"Nro", "Cliente"}, filas(0))
                Assert.Equal({"1501", "Pérez & Hijos"}, filas(1))
                Assert.Equal({"1502.5", "Gómez"}, filas(2))
                ' The first two Data elements are the header cells, so index 2 is the cell holding
                ' 1501, and a numeric value is expected to be typed Number.
                Assert.Equal("Number", XDocument.Load(ruta).Descendants(ss + "Data").ElementAt(2).Attribute(ss + "Type").Value)
            Finally
                IO.File.Delete(ruta)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FrmIngresarDevuelveElValorYValidaMaximoYObligatorio()
        ' A value of 3 against the limit of 2 must fail, so Validar returns a non-empty message.
        Using f As New modFunciones.FrmIngresar("Cantidad de trabajos", "Cantidad", "3", "I", 2, True, True)
            Assert.NotEqual("", f.Validar())
        End Using
        Using f As New modFunciones.FrmIngresar("Cantidad de trabajos", "Cantidad", "2", "I", 2, True, True)
            Assert.Equal("", f.Validar())
            ' A passing validation leaves the converted value in Tag.
            Assert.Equal(2, f.Tag)
        End Using
        ' In a required field, a value of only a space counts as empty.
        Using f As New modFunciones.FrmIngresar("Motivo", "Motivo", " ", "V", 0, True, True)
            Assert.NotEqual("", f.Validar())
        End Using
        ' When the field is not required, an empty value passes.
        Using f As New modFunciones.FrmIngresar("Observaciones", "Observaciones", "", "V", 0, False, True)
            Assert.Equal("", f.Validar())
        End Using
        Dim lista As New List(Of modFunciones.FuncUtiles.datoEntero) From {New modFunciones.FuncUtiles.datoEntero With {.id = 0, .valor = "IVA INCLUIDO"}, New modFunciones.FuncUtiles.datoEntero With {.id = 1, .valor = "SIN IVA"}}
        ' With a list, Tag is expected to be the very item whose id matches the last argument
        ' (Assert.Same), not a copy of it.
        Using f As New modFunciones.FrmIngresar("Tipo de reporte", "Imprimir", lista, "id", "valor", 1)
            Assert.Same(lista(1), f.Tag)
        End Using
    End Sub

End Class
