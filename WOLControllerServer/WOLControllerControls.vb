Namespace WOLControllerControls

    ''' <summary>
    ''' A grid column whose cells are edited in a MaskedTextBox with the column's Mask. The cell keeps
    ''' the text without the mask's literals (a MAC keeps its 12 digits).
    ''' </summary>
    Public Class DataGridViewMaskedTextBoxColumn
        Inherits DataGridViewColumn

        ''' <summary>
        ''' Kept on the column only. The editing control reads it each time a cell enters edit, so a
        ''' change applies from the next edit on.
        ''' </summary>
        Private myMask As String = String.Empty

        Public Sub New()
            ' Sets the cell template, so every row added to the grid gets a masked cell in this
            ' column.
            MyBase.New(New DataGridViewMaskedTextBoxCell)
        End Sub

        Public Property Mask() As String
            Get
                Return myMask
            End Get
            Set(ByVal value As String)
                myMask = value
            End Set
        End Property

        ''' <summary>
        ''' The grid clones columns. The base Clone copies only the base column's properties, so
        ''' without this line the copy would come back with an empty mask.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim myColumn As DataGridViewMaskedTextBoxColumn = CType(MyBase.Clone, DataGridViewMaskedTextBoxColumn)
            myColumn.Mask = myMask
            Return myColumn
        End Function

    End Class

    Public Class DataGridViewMaskedTextBoxCell
        Inherits DataGridViewTextBoxCell

        ''' <summary>
        ''' The grid creates or reuses an instance of this type whenever a cell of the column begins
        ''' editing.
        ''' </summary>
        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(MaskedTextBoxEditingControl)
            End Get
        End Property

    End Class

    Public Class MaskedTextBoxEditingControl
        Inherits MaskedTextBox
        Implements IDataGridViewEditingControl

        ''' <summary>
        ''' Given by the grid through EditingControlDataGridView before editing starts, and Nothing
        ''' until then, which is why OnTextChanged tests it.
        ''' </summary>
        Private myGrid As DataGridView
        Private myRowIndex As Integer
        Private myValueChanged As Boolean

        Public Sub New()
            ' Text then holds only the characters typed. With a mask that puts "-" between pairs,
            ' the cell gets "001122AABBCC", not the dashed form.
            Me.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
        End Sub

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return myGrid
            End Get
            Set(ByVal value As DataGridView)
                myGrid = value
            End Set
        End Property

        ''' <summary>
        ''' The grid writes this literal-free Text into the cell when the edit is committed.
        ''' </summary>
        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                Me.Text = CStr(value)
            End Set
        End Property

        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return myRowIndex
            End Get
            Set(ByVal value As Integer)
                myRowIndex = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return myValueChanged
            End Get
            Set(ByVal value As Boolean)
                myValueChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' The box's size does not depend on its text, so the grid never has to move it
                ' while typing.
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            ' Only the font is taken from the cell style; colours and alignment stay as the
            ' MaskedTextBox's own.
            Me.Font = dataGridViewCellStyle.Font
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with KeyCode drops the modifiers, so Shift+Left counts as Left. These caret
            ' and delete keys stay in the box instead of moving the grid's current cell. Any other
            ' key goes to the grid when the grid asks for it, for example Tab or Enter.
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete, Keys.Back
                    Return True
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Me.Text
        End Function

        ''' <summary>Takes the mask of the column and the value of the cell being edited.</summary>
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' The current cell's column must be a DataGridViewMaskedTextBoxColumn, or CType
            ' throws. The mask is set before the text so the text is fitted to the new mask.
            Me.Mask = CType(myGrid.CurrentCell.OwningColumn, DataGridViewMaskedTextBoxColumn).Mask
            ' A new row's empty value comes through Convert.ToString as an empty string.
            Me.Text = Convert.ToString(myGrid.CurrentCell.Value)
            If selectAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Marks the cell dirty so the grid commits the edited value when the cell is left.
            myValueChanged = True
            If myGrid IsNot Nothing Then myGrid.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(e)
        End Sub

    End Class

    ''' <summary>A TextBox that takes digits only.</summary>
    Public Class NumericTextBox
        Inherits TextBox

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Handled keeps the character out of the box. Control characters such as Backspace
            ' still pass, so editing keys keep working.
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

    End Class

End Namespace
