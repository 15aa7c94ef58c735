' Grid editor for the report's BC property items, bound to er.data.BC. SetMode decides which
' columns are editable. BeforeEdit builds each cell's combo list from the current item's unit
' class, and AfterEdit writes the edit into that PropItem. When the active row changes, the
' previous item is committed through LoadItem and the new row's item becomes current. The handlers
' share pi, the current item, opi, a clone taken when pi was selected, and bValChecked. Subclasses
' can point the same logic at another item collection by overriding colItems, LoadItem and
' CloneItem.
Imports System.ComponentModel
Imports SMAP6.PartEditor, SMAP6.Base
Imports SMAP6.Document
Imports C1.Win.C1FlexGrid

Public Class fxgEditBC
    Inherits fxgEditFileProps

    ''' <summary>
    ''' opi is the fallback that pi reverts to when writing the old row's value fails.
    ''' </summary>
    Protected pi, opi As PropItem
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Styles.Normal.BackColor = Color.LightSalmon
    End Sub

    Public Overrides Sub LoadData()
        Me.DataSource = er.data.BC
        SetGrid()
    End Sub

    Public Overrides Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE)
        ' The column lookups by name below need the grid to have been bound by LoadData first.
        If Me.DataSource Is Nothing Then Return
        CType(Cols("strName"), RowCol).AllowEditing = False
        CType(Cols("strValue"), RowCol).AllowEditing = em >= EDIT_MODE.FULL
        CType(Cols("strUnitClass"), RowCol).AllowEditing = False
        CType(Cols("strUnit"), RowCol).AllowEditing = em >= EDIT_MODE.FULL
    End Sub

    Public Overrides Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean
        Return True
    End Function

    Public Overrides Sub UpdateView()
        If Not Me.DataSource Is Nothing Then
            For Each r As Row In Rows
                ' Fixed header rows are skipped, and only rows without a style of their own
                ' receive the "BC" style.
                If r.Index >= Rows.Fixed Then
                    If CType(r, RowCol).Style Is Nothing Then
                        CType(r, RowCol).Style = Styles("BC")
                    End If
                End If
            Next
        End If
        ' Calling the resize handler with Nothing arguments re-lays out the grid after the style
        ' changes.
        fxgEdit_Resize(Nothing, Nothing)
    End Sub

    Protected Overridable ReadOnly Property colItems() As Collection
        Get
            Return er.colBCItems
        End Get
    End Property

    Protected Overridable Sub LoadItem(ByVal pi As PropItem)
        er.LoadBCItem(pi)
    End Sub

    Protected Overridable Function CloneItem(ByVal pi As PropItem) As PropItem
        Return DirectCast(pi, SMAP6.Document.BCStream.BCItem).Clone
    End Function

    Public Event ItemSelected(ByVal pi As PropItem)

    Private Sub fxgEditBC_ActRowChange(ByVal rowOld As Integer, ByVal rowNew As Integer) Handles Me.ActRowChange
        If Not pi Is Nothing And rowOld >= 0 Then
            ' AfterEdit already stored the value when bValChecked is set; otherwise the value is
            ' read from the old row, and a failed conversion reverts pi to the clone opi.
            If Not bValChecked Then
                Try
                    pi.strDisplayValue = CStr(Rows(rowOld).Item("strValue"))
                Catch ex As Exception
                    SharedLogBase.Log(ex)
                    pi = opi
                End Try
            End If
            If Not pi Is Nothing Then
                Try
                    LoadItem(pi)
                Catch ex As Exception
                    SharedLogBase.Log(ex)
                End Try
            End If
            UpdateView()
        End If
        Try
            ' The _idProp column holds the key into colItems. Any failure here, such as a missing
            ' key or an invalid row, clears both items and raises ItemSelected(Nothing).
            pi = CType(colItems(CStr(Rows(rowNew).Item("_idProp"))), PropItem)
            opi = CloneItem(pi)
            RaiseEvent ItemSelected(pi)
        Catch ex As Exception
            pi = Nothing
            opi = Nothing
            RaiseEvent ItemSelected(Nothing)
        End Try
    End Sub

    Protected Sub fxgEditBC_BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles Me.BeforeEdit
        If pi Is Nothing Then Return
        Try
            Select Case Cols(e.Col).Name
                Case "strUnit"
                    If pi.nUnitClass = UNIT_CLASS.NONE Then
                        CType(Cols("strUnit"), RowCol).ComboList = ""
                    Else
                        CType(Cols("strUnit"), RowCol).ComboList = UnitMan.AllUnitStrings(pi.nUnitClass)
                        ' Editing is cancelled when the unit class has fewer than two units, since
                        ' the combo would offer no alternative.
                        If UnitMan.AllUnits(pi.nUnitClass).Count < 2 Then e.Cancel = True
                    End If
                Case "strValue"
                    ' Items of class UNIT_CLASS.NO edit their value through a localized true/false
                    ' combo.
                    If pi.nUnitClass = UNIT_CLASS.NO Then
                        CType(Cols("strValue"), RowCol).ComboList = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTrue", "#<strTrue>") & "|" & AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strFalse", "#<strFalse>")
                    Else
                        CType(Cols("strValue"), RowCol).ComboList = ""
                    End If
            End Select
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This flag tells the next ActRowChange that strValue was already written here, so it does not
    ''' read the value again. It is reset at the start of every AfterEdit.
    ''' </summary>
    Private bValChecked As Boolean = False
    Protected Sub fxgEditBC_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles Me.AfterEdit
        ' If no item is current yet, the item of the selected row (RowSel) is looked up instead.
        If pi Is Nothing Then
            Try
                pi = CType(colItems(CStr(Rows(RowSel).Item("_idProp"))), PropItem)
            Catch ex As Exception
                pi = Nothing
            End Try
        End If
        If pi Is Nothing Then Return
        Dim bReload As Boolean = False
        bValChecked = False
        Try
            Select Case Cols(e.Col).Name
                Case "strName"
                    pi.strName = CStr(Rows(e.Row).Item("strName"))
                Case "strUnit"
                    pi.strUnit = CStr(Rows(e.Row).Item("strUnit"))
                    ' Only a unit change pushes the item through LoadItem and repaints at once;
                    ' name and value edits are committed on the next row change.
                    bReload = True
                Case "strValue"
                    bValChecked = True
                    pi.strDisplayValue = CStr(Rows(e.Row).Item("strValue"))
            End Select
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
        If bReload Then
            Try
                LoadItem(pi)
                Me.Refresh()
            Catch ex As Exception
                SharedLogBase.Log(ex)
            End Try
        End If
        UpdateView()
    End Sub

End Class
