' Shows and edits a report's file properties as a grid bound to the FileProps table of the
' Report's data set, so Report must be set before LoadData is called. LoadData fixes a row order,
' SetGrid hides internal columns and sets captions, and UpdateView colours rows by property class
' and resizes the columns. Edits are guarded: the names of part-number and date properties are
' locked, and custom names are checked. AddCustom and DelCustom change the table directly and then
' raise FilePropSelected. m_nVisCols, counted in SetGrid, sets the column widths on every resize.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports SMAP6.TableObjects
Imports SMAP6
Imports SMAP6.Base
Imports SMAP6.Document
Imports SMAP6.TableObjects.UnitDatasetTableAdapters
Imports AlleVia.Common

Public Class fxgEditFileProps
    Implements I_EditControl

    Public Sub New()

        ' Dieser Aufruf ist für den Komponenten-Designer erforderlich.
        InitializeComponent()
        Try
            AddGridStyles(Me)
        Catch ex As Exception

        End Try


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Event ActRowChange(ByVal rowOld As Integer, ByVal rowNew As Integer)
    Public Event FilePropSelected(ByVal nPropClass As PROP_CLASS)


    Private Sub fxgEditCharacteristics_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles Me.AfterRowColChange
        ' Only a move to another data row counts, so a column-only move or a move onto the header
        ' row raises nothing.
        If e.NewRange.r1 < 1 OrElse _
            e.OldRange.r1 = e.NewRange.r1 Then Return

        RaiseEvent ActRowChange(e.OldRange.r1, e.NewRange.r1)

        Try
            ' ActRowChange has already been raised, so a failure to read the property class only
            ' drops the selection event.
            RaiseEvent FilePropSelected(CType(CInt(Rows(e.NewRange.r1).Item("_nPropClass")), PROP_CLASS))
        Catch ex As Exception

        End Try

    End Sub

    Protected WithEvents er As EditReport

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Overridable Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return er
        End Get
        Set(ByVal value As EditReport)
            er = value
        End Set
    End Property
    ''' <summary>
    ''' Rows are sorted by class, then by name, and each row's position is written into _nSort. For
    ''' example, rows (class 1, B), (0, A) and (1, A) get 2, 0 and 1.
    ''' </summary>
    Public Overridable Sub LoadData() Implements I_EditControl.LoadData
        DataSource = er.data.FileProps
        Dim dv As DataView = er.data.FileProps.DefaultView
        dv.Sort = "_nPropClass,strName"
        Dim i As Integer
        For i = 0 To dv.Count - 1
            dv.Item(i).Row.Item("_nSort") = i
        Next
        ' Sorting on _nSort keeps that order fixed, and custom rows added later with larger _nSort
        ' values show at the end.
        dv.Sort = "_nSort"
        dv = Nothing
        SetGrid()
    End Sub
    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            Return False
        End Get
    End Property
    Protected Overridable Sub OnCharsChanged() Handles er.CharsChanged

    End Sub

    Public Overridable Function Validate(ByVal val As PART_TYPE, _
                                         ByVal lm As LogMan _
                                         ) As Boolean _
                                         Implements I_EditControl.Validate
        Return True
    End Function

    Public Sub SaveData() Implements I_EditControl.SaveData

    End Sub


    Protected Overridable Sub SetGrid()


        Dim col As C1.Win.C1FlexGrid.Column

        m_nVisCols = 0
        For Each col In Cols

            ' A column whose name contains an underscore is internal and stays hidden.
            col.Visible = col.Name.IndexOf("_"c) < 0

            If col.Visible Then
                ' The caption comes from LRS keyed by the column name, with "#" plus the name as
                ' the fallback.
                col.Caption = Singleton(Of LRS).Instance(col.Name, "#" & col.Name)
                m_nVisCols += 1
            End If

        Next

        UpdateView()


    End Sub
    Public Overridable Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        ' Editing is allowed only when the mode's numeric value is 10 or more.
        AllowEditing = ((CInt(em) >= 10))
    End Sub


    Protected Overridable Sub fxgEditFileProps_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.BeforeEdit
        Try
            ' Only the name column is restricted, and only for part-number and date properties.
            If Cols(e.Col).Name = "strName" Then
                Dim nPropName As PROP_CLASS = CType(Rows.Item(e.Row).Item("_nPropClass"), PROP_CLASS)
                If nPropName = PROP_CLASS.PROP_CLASS_PARTNO OrElse _
                    nPropName = PROP_CLASS.PROP_CLASS_DATE Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub fxgEditFileProps_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.AfterEdit
        Try
            Select Case Cols(e.Col).Name
                Case "strName"
                    If Not PropMan.CheckCustomName(CStr(Rows.Item(e.Row).Item("strName")), SharedLogBase.lm) Then
                        ' A rejected custom name is cleared, not restored to its earlier value.
                        Rows.Item(e.Row).Item("strName") = ""
                    End If
            End Select
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
        UpdateView()


    End Sub
    Private Sub OnFilePropSelChanged()
        Try
            RaiseEvent FilePropSelected(CType(CInt(Rows.Item(Row).Item("_nPropClass")), PROP_CLASS))
        Catch ex As Exception
            ' When the current row can't be read, -1 is sent as the class.
            RaiseEvent FilePropSelected(CType(-1, PROP_CLASS))
        End Try
    End Sub
    Public Sub AddCustom()
        Try
            Dim r As EditDataSet.FilePropsRow = er.data.FileProps.NewFilePropsRow
            r._nPropClass = PROP_CLASS.PROP_CLASS_CUSTOM
            ' The first call seeds the counter from the table's row count, and later calls
            ' increment it. With 5 rows, the new row gets _idProp -5 and _nSort 5, and the next
            ' one gets -6 and 6.
            If nMaxSort < 0 Then nMaxSort = er.data.FileProps.Rows.Count Else nMaxSort += 1
            r._idProp = -nMaxSort
            r._nSort = nMaxSort
            r.strName = ""
            r.strValue = ""
            er.data.FileProps.AddFilePropsRow(r)
            UpdateView()
            OnFilePropSelChanged()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try

    End Sub

    Public Sub DelCustom()

        Try
            ' The data row is found by the current grid row's _idProp, not by its grid position; a
            ' failed lookup is logged.
            er.data.FileProps.FindBy_idProp(CInt(Rows.Item(Row).Item("_idProp"))).Delete()
            UpdateView()
            OnFilePropSelChanged()
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try

    End Sub

    ''' <summary>
    ''' -1 means the counter hasn't been seeded yet.
    ''' </summary>
    Private nMaxSort As Integer = -1
    Protected m_nVisCols As Integer

    Public Overridable Sub UpdateView() Implements I_EditControl.UpdateView

        If DataSource IsNot Nothing Then

            For Each gridRow As C1.Win.C1FlexGrid.Row In Rows
                If gridRow.Index >= Rows.Fixed Then
                    Try
                        ' The style is looked up by the upper-cased enum name of the row's class;
                        ' a row with no matching style falls back to Normal only if it has no
                        ' style yet.
                        gridRow.Style = Styles(CType(gridRow.Item("_nPropClass"), PROP_CLASS).ToString.ToUpper)
                    Catch ex As Exception
                        If gridRow.Style Is Nothing Then
                            gridRow.Style = Styles.Normal
                        End If
                    End Try
                End If
            Next
        End If
        fxgEdit_Resize(Nothing, Nothing)

    End Sub

    Protected Sub fxgEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' This returns early until SetGrid has counted at least one visible column.
        If m_nVisCols < 1 Then Return

        For Each col As C1.Win.C1FlexGrid.Column In Cols
            ' Each column gets 95% of the width split evenly across the visible columns: width 800
            ' with 4 visible gives 190 each.
            col.Width = CInt(Width * 0.95 / m_nVisCols)
            col.Visible = col.Name.IndexOf("_"c) < 0
        Next
    End Sub

End Class
