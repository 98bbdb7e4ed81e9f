' Stand-in for Telerik UI for WinForms (Telerik.WinControls.UI): the list controls, on plain
' WinForms ListBox, ComboBox, TextBox and CheckedListBox controls.
Namespace Telerik.WinControls.UI.Data
    Public Class PositionChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Position As Integer

        Public Sub New(position As Integer)
            Me.Position = position
        End Sub
    End Class
End Namespace

Namespace Telerik.WinControls.UI

    Public Enum SizingMode
        None
        RightBottom
        UpDown
        UpDownAndRightBottom
    End Enum

    Public Enum SuggestMode
        StartsWith
        Contains
    End Enum

    Public Class RadListDataItem
        Friend Lista As ListaRadBase
        Private marcado As Boolean

        Public Property Text As String
        Public Property Value As Object
        Public Property Tag As Object
        Public Property DataBoundItem As Object

        Public Property Checked As Boolean
            Get
                Return marcado
            End Get
            Set(value As Boolean)
                marcado = value
                If Lista IsNot Nothing Then Lista.ItemsCambiaron()
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return If(Text, "")
        End Function
    End Class

    Public Class RadCheckedListDataItem
        Inherits RadListDataItem
    End Class

    Public Class RadListDataItemCollection
        Inherits ObjectModel.Collection(Of RadListDataItem)
        Private ReadOnly lista As ListaRadBase

        Friend Sub New(l As ListaRadBase)
            lista = l
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RadListDataItem)
            item.Lista = lista
            MyBase.InsertItem(index, item)
            lista.ItemsCambiaron()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As RadListDataItem)
            item.Lista = lista
            MyBase.SetItem(index, item)
            lista.ItemsCambiaron()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            lista.ItemsCambiaron()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            lista.ItemsCambiaron()
        End Sub
    End Class

    ''' <summary>
    ''' Not a Telerik type: what the stand-in's list controls share. Items are built from the
    ''' rows of DataSource (Text from DisplayMember, Value from ValueMember, the row itself when the
    ''' member is empty or the row lacks it); binding selects the first item.
    ''' </summary>
    Public MustInherit Class ListaRadBase
        Inherits RadControl

        Private origen As Object
        Private miembroTexto As String = ""
        Private miembroValor As String = ""
        Private indice As Integer = -1
        Private cargando As Boolean

        Public Event SelectedIndexChanged(sender As Object, e As Data.PositionChangedEventArgs)

        Public ReadOnly Property Items As RadListDataItemCollection

        Public Sub New()
            Items = New RadListDataItemCollection(Me)
        End Sub

        Protected MustOverride Sub MostrarItems()
        Protected MustOverride Sub MostrarSeleccion()

        Protected Overridable Function CrearItem() As RadListDataItem
            Return New RadListDataItem
        End Function

        Public Property DataSource As Object
            Get
                Return origen
            End Get
            Set(value As Object)
                origen = value
                Enlazar()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return miembroTexto
            End Get
            Set(value As String)
                miembroTexto = value
                If origen IsNot Nothing Then Enlazar()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return miembroValor
            End Get
            Set(value As String)
                miembroValor = value
                If origen IsNot Nothing Then Enlazar()
            End Set
        End Property

        Private Sub Enlazar()
            cargando = True
            Items.Clear()
            Dim filas = If(TypeOf origen Is IListSource, DirectCast(origen, IListSource).GetList(), TryCast(origen, IEnumerable))
            If filas IsNot Nothing Then
                For Each fila In filas
                    Dim it = CrearItem()
                    it.DataBoundItem = fila
                    it.Text = Convert.ToString(Campo(fila, miembroTexto))
                    it.Value = Campo(fila, miembroValor)
                    Items.Add(it)
                Next
            End If
            cargando = False
            MostrarItems()
            indice = -2
            SelectedIndex = If(Items.Count > 0, 0, -1)
        End Sub

        Private Shared Function Campo(fila As Object, miembro As String) As Object
            If fila Is Nothing OrElse String.IsNullOrEmpty(miembro) Then Return fila
            Dim p = TypeDescriptor.GetProperties(fila).Find(miembro, True)
            Return If(p Is Nothing, fila, p.GetValue(fila))
        End Function

        Friend Sub ItemsCambiaron()
            If cargando Then Return
            MostrarItems()
            If indice >= Items.Count Then SelectedIndex = Items.Count - 1
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return If(indice < 0, -1, indice)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= Items.Count Then value = -1
                If value = indice Then Return
                indice = value
                MostrarSeleccion()
                RaiseEvent SelectedIndexChanged(Me, New Data.PositionChangedEventArgs(value))
            End Set
        End Property

        Public Property SelectedItem As RadListDataItem
            Get
                Return If(indice >= 0, Items(indice), Nothing)
            End Get
            Set(value As RadListDataItem)
                SelectedIndex = Items.IndexOf(value)
            End Set
        End Property

        Public Property SelectedValue As Object
            Get
                Return SelectedItem?.Value
            End Get
            Set(value As Object)
                SelectedItem = Items.FirstOrDefault(Function(it) Igual(it.Value, value))
            End Set
        End Property

        Private Shared Function Igual(a As Object, b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.Equals(b) OrElse a.ToString() = b.ToString()
        End Function
    End Class

    Public Class RadListControl
        Inherits ListaRadBase

        Private ReadOnly lista As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

        ''' <summary>
        ''' CaseSensitiveSort, FitItemsToSize and AutoScroll are only stored here and change
        ''' nothing, while Telerik's RadListControl uses them in sorting and layout.
        ''' </summary>
        Public Property CaseSensitiveSort As Boolean
        Public Property FitItemsToSize As Boolean = True
        Public Property AutoScroll As Boolean

        Public Sub New()
            Controls.Add(lista)
            AddHandler lista.SelectedIndexChanged, Sub() SelectedIndex = lista.SelectedIndex
            ' The inner list's mouse and drag events are the control's own, as on a Rad control.
            AddHandler lista.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler lista.MouseMove, Sub(s, e) OnMouseMove(e)
            AddHandler lista.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler lista.DragEnter, Sub(s, e) OnDragEnter(e)
            AddHandler lista.DragOver, Sub(s, e) OnDragOver(e)
            AddHandler lista.DragDrop, Sub(s, e) OnDragDrop(e)
        End Sub

        Public Overrides Property AllowDrop As Boolean
            Get
                Return MyBase.AllowDrop
            End Get
            Set(value As Boolean)
                MyBase.AllowDrop = value
                lista.AllowDrop = value
            End Set
        End Property

        Public Property ItemHeight As Integer
            Get
                Return lista.ItemHeight
            End Get
            Set(value As Integer)
                lista.ItemHeight = value
            End Set
        End Property

        Protected Overrides Sub MostrarItems()
            lista.BeginUpdate()
            lista.Items.Clear()
            lista.Items.AddRange(Items.ToArray())
            lista.EndUpdate()
            MostrarSeleccion()
        End Sub

        Protected Overrides Sub MostrarSeleccion()
            If lista.Items.Count = Items.Count Then lista.SelectedIndex = SelectedIndex
        End Sub
    End Class

    ''' <summary>A drop-down list: a ComboBox the user can type in, with suggestions.</summary>
    Public Class RadDropDownList
        Inherits ListaRadBase

        Protected Friend ReadOnly Editor As Control
        Public ReadOnly Property DropDownListElement As RadDropDownListElement
        ''' <summary>
        ''' AutoCompleteMode is only compared with None. Any other mode shows the suggestion list,
        ''' and completion text is never appended into the editor as Telerik does for Append.
        ''' </summary>
        Public Property AutoCompleteMode As AutoCompleteMode
        Public Property FormattingEnabled As Boolean
        ''' <summary>
        ''' FormattingEnabled and DropDownSizingMode are only stored. The pop-up here has no resize
        ''' grip, which Telerik shows for sizing modes other than None.
        ''' </summary>
        Public Property DropDownSizingMode As SizingMode

        Public Sub New()
            DropDownListElement = New RadDropDownListElement(Me)
            Editor = CrearEditor()
            Editor.Dock = DockStyle.Fill
            Controls.Add(Editor)
            AddHandler Editor.KeyDown, Sub(s, e) DropDownListElement.Teclear(e)
            AddHandler Editor.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler Editor.Leave, Sub() DropDownListElement.OcultarSugerencias()
        End Sub

        Protected Overridable Function CrearEditor() As Control
            Dim c As New ComboBox With {.FormattingEnabled = True}
            AddHandler c.SelectedIndexChanged, Sub() SelectedIndex = c.SelectedIndex
            AddHandler c.TextUpdate, Sub() Sugerir()
            Return c
        End Function

        Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
            Editor.Focus()
        End Sub

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            Editor.BackColor = BackColor
        End Sub

        Protected Overrides Sub MostrarItems()
            Dim c = TryCast(Editor, ComboBox)
            If c Is Nothing Then Return
            c.BeginUpdate()
            c.Items.Clear()
            c.Items.AddRange(Items.ToArray())
            c.EndUpdate()
            MostrarSeleccion()
        End Sub

        Protected Overrides Sub MostrarSeleccion()
            Dim c = TryCast(Editor, ComboBox)
            If c IsNot Nothing AndAlso c.Items.Count = Items.Count Then c.SelectedIndex = SelectedIndex
        End Sub

        ''' <summary>The typed text after the last "; " is the filter for the suggestions.</summary>
        Friend Sub Sugerir()
            If AutoCompleteMode = AutoCompleteMode.None Then Return
            DropDownListElement.AutoCompleteSuggest.ApplyFilterToDropDown(Editor.Text.Split(";"c).Last().Trim())
        End Sub

        Friend Overridable Sub ElegirSugerido(item As RadListDataItem)
            SelectedItem = item
            Editor.Text = item.Text
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down whose items are checked in a list under it; the text shows the checked items.
    ''' </summary>
    Public Class RadCheckedDropDownList
        Inherits RadDropDownList

        Private ReadOnly marcas As New CheckedListBox With {.CheckOnClick = True, .IntegralHeight = False}
        Private ReadOnly desplegable As New ToolStripDropDown
        Private fijando As Boolean

        Public Property ShowCheckAllItems As Boolean

        Public Sub New()
            Dim boton As New Button With {.Text = "▾", .Dock = DockStyle.Right, .Width = 20}
            Controls.Add(boton)
            Editor.BringToFront()
            desplegable.Items.Add(New ToolStripControlHost(marcas) With {.AutoSize = False})
            AddHandler boton.Click, Sub() Desplegar()
            AddHandler marcas.ItemCheck, AddressOf Marcar
        End Sub

        Protected Overrides Function CrearItem() As RadListDataItem
            Return New RadCheckedListDataItem
        End Function

        Protected Overrides Function CrearEditor() As Control
            Dim t As New TextBox
            AddHandler t.TextChanged, Sub() If t.Focused AndAlso Not fijando Then Sugerir()
            Return t
        End Function

        Public ReadOnly Property CheckedItems As List(Of RadListDataItem)
            Get
                Return Items.Where(Function(it) it.Checked).ToList()
            End Get
        End Property

        Protected Overrides Sub MostrarItems()
            fijando = True
            Editor.Text = String.Join("; ", CheckedItems.Select(Function(it) it.Text))
            fijando = False
        End Sub

        Friend Overrides Sub ElegirSugerido(item As RadListDataItem)
            item.Checked = True
            MostrarItems()
        End Sub

        Private Sub Desplegar()
            fijando = True
            marcas.Items.Clear()
            If ShowCheckAllItems Then marcas.Items.Add("(Todos)", Items.Count > 0 AndAlso Items.All(Function(it) it.Checked))
            For Each it In Items
                marcas.Items.Add(it, it.Checked)
            Next
            fijando = False
            Dim alto = Math.Min(DropDownListElement.DropDownHeight, marcas.ItemHeight * (marcas.Items.Count + 1) + 6)
            marcas.Size = New Size(Math.Max(Width, DropDownListElement.DropDownWidth), alto)
            desplegable.Items(0).Size = marcas.Size
            desplegable.Show(Me, New Point(0, Height))
        End Sub

        Private Sub Marcar(sender As Object, e As ItemCheckEventArgs)
            If fijando Then Return
            Dim valor = e.NewValue = CheckState.Checked
            Dim i = e.Index - If(ShowCheckAllItems, 1, 0)
            If i >= 0 Then
                Items(i).Checked = valor
                Return
            End If
            fijando = True
            For j = 1 To marcas.Items.Count - 1
                Items(j - 1).Checked = valor
                marcas.SetItemChecked(j, valor)
            Next
            fijando = False
            MostrarItems()
        End Sub
    End Class

    ''' <summary>The drop-down's element: its suggestion list, shown under it on the form.</summary>
    Public Class RadDropDownListElement
        Private ReadOnly lista As RadDropDownList
        Private ayudante As AutoCompleteSuggestHelper
        ''' <summary>
        ''' Suggestions show in a ListBox added to the form just under the control, not in a
        ''' separate pop-up window as Telerik shows them.
        ''' </summary>
        Private ReadOnly sugerencias As New ListBox With {.Visible = False, .IntegralHeight = False}

        Private alto As Integer = 106
        Private ancho As Integer

        ''' <summary>Height of the drop-down (and of the suggestions), also the ComboBox's.</summary>
        Public Property DropDownHeight As Integer
            Get
                Return alto
            End Get
            Set(value As Integer)
                alto = value
                Dim c = TryCast(lista.Editor, ComboBox)
                If c IsNot Nothing AndAlso value > 0 Then c.DropDownHeight = value
            End Set
        End Property

        ''' <summary>Width of the drop-down (and of the suggestions), also the ComboBox's.</summary>
        Public Property DropDownWidth As Integer
            Get
                Return ancho
            End Get
            Set(value As Integer)
                ancho = value
                Dim c = TryCast(lista.Editor, ComboBox)
                If c IsNot Nothing AndAlso value > 0 Then c.DropDownWidth = value
            End Set
        End Property

        Friend Sub New(l As RadDropDownList)
            lista = l
            AddHandler sugerencias.Click, Sub() Elegir()
            AddHandler sugerencias.Leave, Sub() sugerencias.Visible = False
        End Sub

        Public ReadOnly Property Items As RadListDataItemCollection
            Get
                Return lista.Items
            End Get
        End Property

        Public Property AutoCompleteSuggest As AutoCompleteSuggestHelper
            Get
                If ayudante Is Nothing Then ayudante = New AutoCompleteSuggestHelper(Me)
                Return ayudante
            End Get
            Set(value As AutoCompleteSuggestHelper)
                ayudante = value
            End Set
        End Property

        Friend Sub MostrarSugerencias(items As IEnumerable(Of RadListDataItem))
            Dim frm = lista.FindForm()
            sugerencias.Items.Clear()
            sugerencias.Items.AddRange(items.ToArray())
            If frm Is Nothing OrElse sugerencias.Items.Count = 0 Then
                sugerencias.Visible = False
                Return
            End If
            If sugerencias.Parent IsNot frm Then frm.Controls.Add(sugerencias)
            Dim p = frm.PointToClient(lista.PointToScreen(New Point(0, lista.Height)))
            sugerencias.SetBounds(p.X, p.Y, Math.Max(lista.Width, DropDownWidth),
                                  Math.Min(DropDownHeight, sugerencias.ItemHeight * sugerencias.Items.Count + 6))
            sugerencias.Visible = True
            sugerencias.BringToFront()
        End Sub

        Friend Sub OcultarSugerencias()
            If lista.IsHandleCreated Then lista.BeginInvoke(Sub() If Not sugerencias.Focused Then sugerencias.Visible = False)
        End Sub

        ''' <summary>Up and Down move in the suggestions, Enter takes one, Escape closes them.</summary>
        Friend Sub Teclear(e As KeyEventArgs)
            If Not sugerencias.Visible Then Return
            Select Case e.KeyCode
                Case Keys.Down, Keys.Up
                    Dim i = sugerencias.SelectedIndex + If(e.KeyCode = Keys.Down, 1, -1)
                    sugerencias.SelectedIndex = Math.Max(0, Math.Min(sugerencias.Items.Count - 1, i))
                Case Keys.Enter
                    If sugerencias.SelectedIndex < 0 Then sugerencias.SelectedIndex = 0
                    Elegir()
                Case Keys.Escape
                    sugerencias.Visible = False
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub Elegir()
            Dim it = TryCast(sugerencias.SelectedItem, RadListDataItem)
            sugerencias.Visible = False
            If it IsNot Nothing Then lista.ElegirSugerido(it)
        End Sub
    End Class

    ''' <summary>
    ''' Suggests the items whose text starts with (or contains, by SuggestMode) the typed text.
    ''' </summary>
    Public Class AutoCompleteSuggestHelper
        Public ReadOnly Property Owner As RadDropDownListElement
        Public Property SuggestMode As SuggestMode
        Public Property Filter As String = ""

        Public Sub New(owner As RadDropDownListElement)
            Me.Owner = owner
        End Sub

        Public Overridable Sub ApplyFilterToDropDown(filter As String)
            Me.Filter = If(filter, "")
            Owner.MostrarSugerencias(If(Me.Filter = "", New List(Of RadListDataItem), Owner.Items.Where(AddressOf DefaultFilter)))
        End Sub

        Protected Overridable Function DefaultFilter(item As RadListDataItem) As Boolean
            Dim texto = If(item.Text, "")
            If SuggestMode = SuggestMode.Contains Then Return texto.IndexOf(Filter, StringComparison.CurrentCultureIgnoreCase) >= 0
            Return texto.StartsWith(Filter, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class
End Namespace
