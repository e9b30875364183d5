' Stand-in for Infragistics' WinForms controls (not to be had here): only what 007's margin window
' uses, on the WinForms controls. UltraGrid is a DataGridView that raises the Infragistics events
' the window is wired to: CellChange while a cell is edited, BeforeExitEditMode (cancellable) and
' AfterExitEditMode around the end of an edit, AfterCellUpdate when a value is kept, ClickCellButton
' when a cell's button is clicked, AfterRowsDeleted, Error for a value the grid refuses, and
' InitializeLayout and InitializeRow when data is bound.
Namespace Infragistics.Win.Misc
    Public Class UltraPanel
        Inherits Panel

        ''' <summary>The panel's inner area, which holds its controls.</summary>
        Public ReadOnly Property ClientArea As New Panel With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(ClientArea)
        End Sub
    End Class

    Public Class UltraLabel
        Inherits Label
    End Class

    Public Class UltraButton
        Inherits Button
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinEditors
    Public Class UltraComboEditor
        Inherits ComboBox

        Public Event ValueChanged As EventHandler

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub
    End Class

    Public Class UltraNumericEditor
        Inherits NumericUpDown
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinProgressBar
    Public Class UltraProgressBar
        Inherits ProgressBar
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinGrid
    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Cell As DataGridViewCell

        Public Sub New(ByVal cell As DataGridViewCell)
            Me.Cell = cell
        End Sub
    End Class

    Public Class BeforeExitEditModeEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        ''' <summary>The text being left in the cell.</summary>
        Public ReadOnly Property Text As String

        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class ErrorEventArgs
        Inherits EventArgs
        Public ReadOnly Property ErrorText As String
        Public Property Cancel As Boolean

        Public Sub New(ByVal errorText As String)
            Me.ErrorText = errorText
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As DataGridViewRow

        Public Sub New(ByVal row As DataGridViewRow)
            Me.Row = row
        End Sub
    End Class

    Public Delegate Sub CellEventHandler(ByVal sender As Object, ByVal e As CellEventArgs)
    Public Delegate Sub BeforeExitEditModeEventHandler(ByVal sender As Object, ByVal e As BeforeExitEditModeEventArgs)
    Public Delegate Sub ErrorEventHandler(ByVal sender As Object, ByVal e As ErrorEventArgs)
    Public Delegate Sub InitializeLayoutEventHandler(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
    Public Delegate Sub InitializeRowEventHandler(ByVal sender As Object, ByVal e As InitializeRowEventArgs)

    Public Class Appearance
        Public Property Cursor As Cursor
    End Class

    Public Class Override
        Public ReadOnly Property SelectedAppearance As New Appearance()
    End Class

    Public Class UltraGridLayout
        Public ReadOnly Property Override As New Override()
    End Class

    Public Class UltraGrid
        Inherits DataGridView

        Public ReadOnly Property DisplayLayout As New UltraGridLayout()

        Public Event ClickCellButton As CellEventHandler
        Public Event CellChange As EventHandler
        Public Event AfterRowsDeleted As EventHandler
        Public Event AfterCellUpdate As CellEventHandler
        Public Event BeforeExitEditMode As BeforeExitEditModeEventHandler
        Public Event AfterExitEditMode As EventHandler
        Public Event [Error] As ErrorEventHandler
        Public Event InitializeLayout As InitializeLayoutEventHandler
        Public Event InitializeRow As InitializeRowEventHandler

        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            ' The stub raises CellChange only when the current cell turns dirty, so once per edit.
            ' Infragistics' UltraGrid raises it on each change the user makes while editing.
            If IsCurrentCellDirty Then RaiseEvent CellChange(Me, e)
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            If Not IsCurrentCellInEditMode Then Return
            Dim args As New BeforeExitEditModeEventArgs(CStr(e.FormattedValue))
            RaiseEvent BeforeExitEditMode(Me, args)
            e.Cancel = args.Cancel
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            RaiseEvent AfterExitEditMode(Me, e)
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex >= 0 Then RaiseEvent AfterCellUpdate(Me, New CellEventArgs(Rows(e.RowIndex).Cells(e.ColumnIndex)))
        End Sub

        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex >= 0 AndAlso TypeOf Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                RaiseEvent ClickCellButton(Me, New CellEventArgs(Rows(e.RowIndex).Cells(e.ColumnIndex)))
            End If
        End Sub

        Protected Overrides Sub OnUserDeletedRow(ByVal e As DataGridViewRowEventArgs)
            MyBase.OnUserDeletedRow(e)
            RaiseEvent AfterRowsDeleted(Me, e)
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            Dim args As New ErrorEventArgs(e.Exception.Message)
            RaiseEvent [Error](Me, args)
            e.Cancel = args.Cancel
            e.ThrowException = False
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            If e.ListChangedType <> System.ComponentModel.ListChangedType.Reset Then Return
            RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs())
            ' The stub raises InitializeRow for each row only after a reset binding. Infragistics'
            ' UltraGrid also raises it again for a row whose values change.
            For Each row As DataGridViewRow In Rows
                RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(row))
            Next
        End Sub
    End Class
End Namespace
