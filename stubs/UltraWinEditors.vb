' Stand-in for the Infragistics editor controls (Infragistics.Win.UltraWinEditors), which no
' package registry serves. Each is built on the nearest Windows Forms control and keeps only the
' members that the library calls or binds; every bound property raises its own Changed event.
Namespace Infragistics.Win.UltraWinEditors

    ''' <summary>Text box whose Value is the text the user types: a masked text box without a
    ''' mask, so that the masked editor is the same control with one.</summary>
    Public Class UltraTextEditor
        Inherits MaskedTextBox

        Public Event ValueChanged As EventHandler

        Public Property Value() As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = Convert.ToString(value)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Up-down box whose Value is the number the user enters.</summary>
    Public Class UltraNumericEditor
        Inherits NumericUpDown

        Public Sub New()
            Minimum = Decimal.MinValue
            Maximum = Decimal.MaxValue
        End Sub

        Public Shadows Property Value() As Object
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                MyBase.Value = Convert.ToDecimal(value)
            End Set
        End Property
    End Class

    ''' <summary>Numeric editor showing two decimal places.</summary>
    Public Class UltraCurrencyEditor
        Inherits UltraNumericEditor

        Public Sub New()
            DecimalPlaces = 2
            ThousandsSeparator = True
        End Sub
    End Class

    ''' <summary>Panel that holds the value of the chosen option.</summary>
    Public Class UltraOptionSet
        Inherits Panel

        Private _Value As Object

        Public Event ValueChanged As EventHandler

        Public Property Value() As Object
            Get
                Return _Value
            End Get
            Set(ByVal value As Object)
                If Object.Equals(value, _Value) Then Return
                _Value = value
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Drop-down list whose Value is the value member of the chosen item. Value is kept when the
    ''' list is rebound, and the item that matches it is shown; a DataTable source is shown sorted
    ''' by SortStyle on its display member.
    ''' </summary>
    Public Class UltraComboEditor
        Inherits ComboBox

        Private _DataSource As Object
        Private _Showing As Boolean
        Private _SortStyle As ValueListSortStyle = ValueListSortStyle.None
        Private _Value As Object

        Public Event ValueChanged As EventHandler

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        Public Shadows Property DataSource() As Object
            Get
                Return _DataSource
            End Get
            Set(ByVal value As Object)
                _DataSource = value
                ShowList()
            End Set
        End Property

        Public Property SortStyle() As ValueListSortStyle
            Get
                Return _SortStyle
            End Get
            Set(ByVal value As ValueListSortStyle)
                _SortStyle = value
                ShowList()
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return _Value
            End Get
            Set(ByVal value As Object)
                If Object.Equals(value, _Value) Then Return
                _Value = value
                ShowValue()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub ShowList()
            Dim table As DataTable = TryCast(_DataSource, DataTable)
            _Showing = True
            If table Is Nothing OrElse _SortStyle = ValueListSortStyle.None Then
                MyBase.DataSource = _DataSource
            Else
                MyBase.DataSource = New DataView(table, "", DisplayMember & If(_SortStyle = ValueListSortStyle.Descending, " DESC", ""), DataViewRowState.CurrentRows)
            End If
            _Showing = False
            ShowValue()
        End Sub

        Private Sub ShowValue()
            Dim index As Integer = -1
            For i As Integer = 0 To Items.Count - 1
                If Object.Equals(FilterItemOnProperty(Items(i), ValueMember), _Value) Then
                    index = i
                    Exit For
                End If
            Next
            _Showing = True
            SelectedIndex = index
            _Showing = False
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not _Showing AndAlso SelectedIndex >= 0 Then Value = FilterItemOnProperty(SelectedItem, ValueMember)
        End Sub
    End Class

    ''' <summary>Date picker whose Value is DBNull.Value while it is empty (its box unchecked).</summary>
    Public Class UltraDateTimeEditor
        Inherits DateTimePicker

        Private _Setting As Boolean

        Public Sub New()
            ShowCheckBox = True
            Format = DateTimePickerFormat.Short
        End Sub

        Public Shadows Property Value() As Object
            Get
                If Checked Then Return MyBase.Value
                Return DBNull.Value
            End Get
            Set(ByVal value As Object)
                Dim before As Object = Me.Value
                Dim empty As Boolean = value Is Nothing OrElse value Is DBNull.Value
                _Setting = True
                Checked = Not empty
                If Not empty Then MyBase.Value = CDate(value)
                _Setting = False
                If Not Object.Equals(before, Me.Value) Then OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            If Not _Setting Then MyBase.OnValueChanged(e)
        End Sub

        ' Mono's date picker does not report a click on its box as a change of value.
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim WasChecked As Boolean = Checked
            MyBase.OnMouseDown(e)
            If Checked <> WasChecked Then OnValueChanged(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Drop-down list of the system's time zone ids.</summary>
    Public Class UltraTimeZoneEditor
        Inherits UltraComboEditor

        Public Sub New()
            Items.AddRange(TimeZoneInfo.GetSystemTimeZones().Select(Function(zone) zone.Id).ToArray())
        End Sub
    End Class

    ''' <summary>Drop-down list of the installed font family names.</summary>
    Public Class UltraFontNameEditor
        Inherits UltraComboEditor

        Public Sub New()
            Items.AddRange(FontFamily.Families.Select(Function(family) family.Name).ToArray())
        End Sub
    End Class

    ''' <summary>Check box.</summary>
    Public Class UltraCheckEditor
        Inherits CheckBox
    End Class

    ''' <summary>Button that shows its Color and lets the user pick another.</summary>
    Public Class UltraColorPicker
        Inherits Button

        Private _Color As Color = Color.Empty

        Public Event ColorChanged As EventHandler

        Public Property Color() As Color
            Get
                Return _Color
            End Get
            Set(ByVal value As Color)
                _Color = value
                BackColor = value
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dialog As New ColorDialog With {.Color = _Color}
                If dialog.ShowDialog(Me) = DialogResult.OK Then Color = dialog.Color
            End Using
        End Sub
    End Class

    ''' <summary>Picture box that reports changes of its Image.</summary>
    Public Class UltraPictureBox
        Inherits PictureBox

        Public Event ImageChanged As EventHandler

        Public Shadows Property Image() As Image
            Get
                Return MyBase.Image
            End Get
            Set(ByVal value As Image)
                MyBase.Image = value
                RaiseEvent ImageChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

End Namespace
