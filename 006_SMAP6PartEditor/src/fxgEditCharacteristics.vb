' Edits a part's characteristics in a grid whose rows are bound to er.data.Chars, with one
' PropItem per row kept in er.colCharItems and keyed by its iProp. The constructor builds the name
' combo list from the default characteristic definitions, so a name picked from it links the row
' to a definition. Changes to the grid rows re-sort the rows and reset the grid (OnCharsChanged,
' then SetGrid). SetMode unlocks columns by edit mode. The row-change and edit handlers write cell
' values into the selected PropItem pi, keep opi as its clone, reload the item through
' er.LoadCharItem and raise CharSelected.
#Region "Imports"

Imports SMAP6.Document
Imports System.ComponentModel
Imports SMAP6.Base
Imports SMAP6.Document.DB
Imports SME = SMAP6.SysMaintEnums
Imports AlleVia.Common
Imports SMAP6.Base.DB

#End Region

Partial Public Class fxgEditCharacteristics

    ''' <summary>
    ''' Maps each display name (definition name plus a unit class and kind suffix) to its
    ''' I_Property, sorted by that display name; the first definition added for a display name is
    ''' kept.
    ''' </summary>
    Protected slDefChars As SortedList
    ''' <summary>
    ''' Pipe-separated combo list for the name column, starting with "|", so two keys A and B give
    ''' "|A|B|"; in C1FlexGrid a leading pipe makes the combo editable, which allows free names.
    ''' </summary>
    Protected strDefChars As String

#Region "Construction/Disposing"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim dict As I_PropArray = New PropsDict()
        DefCharSet.ReadAllDefChars(dict)
        strDefChars = "|"

        slDefChars = New SortedList

        Dim de1, de2 As DictionaryEntry
        Dim p As I_Property
        Dim s As String

        ' In einer Prop-Liste der DefChars alle können-Homecharakteristika suchen

        For Each de1 In dict
            ' Dictionary entries hold the definitions as values.
            p = de1.Value
            ' Alle als mehrfachwerte konfigurierten in eine Liste
            If (p.SmapType = 10 Or p.SmapType = 30 Or p.SmapType = 20) Then
                ' Sets the language so that Name returns the text in the user interface language.
                p.Lang = AlleVia.Common.Singleton(Of LRS).Instance.Language

                s = p.Name
                ' _dia-Merkmale entfernen
                If s.EndsWith("_dia") Then Continue For

                ' The suffix tells the kinds apart: 10 adds only the unit class, 30 adds the
                ' localized "Interval" and 20 adds "Variable", so one base name can appear once
                ' per kind.
                Select Case p.SmapType
                    Case 10
                        s &= " (" & UnitMan.UnitClassToString(p.UnitClass) & ")"
                    Case 30
                        s &= " (" & UnitMan.UnitClassToString(p.UnitClass) & ", " & AlleVia.Common.Singleton(Of LRS).Instance("strInterval", "Interval") & ")"
                    Case 20
                        s &= " (" & UnitMan.UnitClassToString(p.UnitClass) & ", " & AlleVia.Common.Singleton(Of LRS).Instance("strVariable", "Variable") & ")"
                End Select

                ' SortedList.Add throws on a duplicate key, hence the Contains check.
                If Not slDefChars.Contains(s) Then slDefChars.Add(s, p)
            End If
        Next

        ' The enumerator returns the keys in sorted order, so the combo list is alphabetical.
        Dim en As IDictionaryEnumerator = slDefChars.GetEnumerator
        Do While en.MoveNext
            de2 = en.Current
            strDefChars = strDefChars & CStr(de2.Key) & "|"
        Loop

    End Sub

#End Region

#Region "Variables and properties"

    ''' <summary>
    ''' True when some row has an empty name; lets SetMode unlock the name column from mode 15.
    ''' </summary>
    Private bEmptyName As Boolean = False
    Private em As EDIT_MODE

    ''' <summary>
    ''' The selected characteristic, or Nothing when no row with a known _idProp is selected.
    ''' </summary>
    Protected pi As PropItem
    ''' <summary>
    ''' Clone of pi taken on selection; ActRowChange falls back to it when saving a constant value
    ''' fails.
    ''' </summary>
    Protected opi As PropItem

#End Region

#Region "Abstract methods"

    ''' <summary>
    ''' Runs after every re-sort; the combo lists are set again and the selection is cleared.
    ''' </summary>
    Protected Overrides Sub SetGrid()
        MyBase.SetGrid()

        ' combolists idem
        Me.Cols("strUnitClass").ComboList = UnitMan.AllUnitClassStrings
        Me.Cols("strName").ComboList = strDefChars

        ' select item is none
        pi = Nothing

    End Sub


    Public Overrides Sub LoadData()
        ' Binding the rows runs the sort and grid setup once at load.
        Me.DataSource = er.data.Chars
        OnCharsChanged()

    End Sub


    Protected Overrides Sub OnCharsChanged()
        ' Works on the table's default view, so filter and sort affect what the grid shows.
        Dim dv As DataView = er.data.Chars.DefaultView

        ' prüfen ob leere Zeile vorhandem
        dv.RowFilter = "strName = ''"
        ' Counts rows with an empty name, then clears the filter so all rows stay visible.
        bEmptyName = dv.Count > 0
        dv.RowFilter = ""

        ' sortieren nach Klassen und volgende Sortierung -> update in AfterEdit-Routine
        dv.Sort = "_nPropClass,strName"
        Dim j As Integer
        For j = 0 To dv.Count - 1
            dv(j).Row.Item("_nSort") = j
        Next
        dv.Sort = "_nSort"
        dv = Nothing   ' be clean


        SetGrid()

    End Sub

    ''' <summary>
    ''' Checks some values to modify or a message and sets column editability
    ''' </summary>
    Public Overrides Sub SetMode(ByVal em As EDIT_MODE, ByVal pt As PART_TYPE)
        ' Kept for the row-change and edit handlers, which reset the multi value class only from
        ' mode 20.
        Me.em = em

        ' From 15 the value and default columns open, and the name column opens only if an
        ' empty-name row exists; from 20 every column opens; modes 10 and 12 lock all six.
        Me.Cols("strName").AllowEditing = em >= 20 Or (bEmptyName And em >= 15)
        Me.Cols("strConst").AllowEditing = em >= 20
        Me.Cols("strValueVariable").AllowEditing = em >= 15
        Me.Cols("strUnitClass").AllowEditing = em >= 20
        Me.Cols("strUnit").AllowEditing = em >= 20
        Me.Cols("strDefault").AllowEditing = em >= 15

    End Sub

    ''' <summary>
    ''' Prüfen.
    ''' Defaultwerte dürfem nicht falsch überschrieben werden.
    ''' Ansonsten siehe Prüfroutine in fxgEditFileProps
    ''' </summary>
    Public Overrides Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean
        ' Starts True; each conflict sets False but the loops go on, so every conflict gets its
        ' own message.
        Validate = True

        ' Any exception ends the check. It is logged and the result becomes False.
        Try

            Dim ctg As New Category()
            ' Loads the category by the stream header's category GUID and version, then its
            ' default values.
            ctg.DB_Load(DBCat.GetCatID_byGUIDver(Report.ss.SH.guidCat, Report.ss.SH.PartVersion.ToInteger))
            ctg.DB_Load_Defaults()

            If ctg.Defaults.Count > 0 Then
                ' The part's own document ID; if it is not above zero, no defaults are checked.
                Dim iDoc As Integer = DBDoc.Get_DocID_By_GUIDVer(Report.ss.SD.guidPart, Report.ss.SH.PartVersion.ToInteger)
                If iDoc > 0 Then
                    Dim d As PropDef
                    Dim vd As ValueDef
                    For Each vd In ctg.Defaults
                        d = CType(DBCache.Properties, PropsDict)(vd.ID_Prop)
                        ' Defaults coming from this document itself are not reported.
                        If vd.ID_Doc = iDoc Then Continue For
                        Dim pi As PropItem
                        ' Each characteristic marked as default whose GUID matches the definition
                        ' shows the other document's value, the unit and that document's part
                        ' name.
                        For Each pi In Report.colCharItems
                            ' look for characteristic in charitems
                            If pi.bIsDefault AndAlso d.GUIDProp = pi.guidProp Then
                                ' Check value
                                Dim doc As New StdDocument(vd.ID_Doc)
                                MsgBox(AlleVia.Common.Singleton(Of LRS).Instance("peDefaultMismatch", "<peDefaultMismatch>") & vbCrLf & vbCrLf & _
                                    pi.strName & " = " & vd.Value & " " & pi.strUnit & vbCrLf & vbCrLf & doc.PartName, _
                                    MsgBoxStyle.Exclamation, LogMan.strApp)
                                Validate = False
                            End If
                        Next
                    Next
                End If
            End If

        Catch ex As Exception
            SharedLogBase.Log(ex)
            Validate = False
        End Try

    End Function

#End Region

    Public Sub AddChar()

        Try
            opi = Nothing
            ' The new item is keyed by its iProp text, the key the handlers later look up through
            ' _idProp.
            pi = er.pm.NewItem(er.ss.iPart, er.ss.nLangID)
            er.colCharItems.Add(pi, pi.iProp.ToString)
            er.LoadCharItem(pi)
            bValChecked = True ' neues Merkmal darf standardmäßig variabel bleiben!!!
            UpdateView()
            ' Relies on the new row being the last grid row.
            Me.StartEditing(Me.Rows.Count - 1, 1)        ' eh immer 1 als Anfang für Namen eingabe;

        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub
    Public Sub DelChar()
        If pi Is Nothing Then Exit Sub

        Try
            ' Commits the open cell edit and saves the characteristics before the item is removed.
            Me.FinishEditing(True)
            er.SaveChars()

            er.colCharItems.Remove(pi.iProp.ToString)
            er.UnLoadCharItem(pi)
            ' Selects the item of the row that is now current, or Nothing.
            OnItemChange()

        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised with the newly selected item, or Nothing when the row has none.
    ''' </summary>
    Public Event CharSelected(ByVal pi As PropItem)
    ''' <summary>
    ''' Set when AfterEdit already stored a constant value or a new item was added; ActRowChange
    ''' then skips its own copy.
    ''' </summary>
    Private bValChecked As Boolean = False

    Private Sub fxgEditCharacteristics_ActRowChange(ByVal rowOld As Integer, ByVal rowNew As Integer) Handles Me.ActRowChange
        ' Only runs for a selected item and a valid old row.
        If Not pi Is Nothing AndAlso rowOld >= 0 AndAlso rowOld < Me.Rows.Count Then


            ' davor noch schnell sichern
            If Not bValChecked And pi.bIsConst Then
                Try
                    If em >= 20 Then pi.nMultiValClass = MULTI_VAL_CLASS.EMPTY
                    pi.strDisplayValue = CStr(Me.Rows.Item(rowOld).Item("strValueVariable"))
                    pi.strVariable = ""
                Catch ex As Exception
                    SharedLogBase.Log(ex)
                    ' On failure the selection falls back to the clone taken at selection time.
                    pi = opi
                End Try
            End If

            If Not pi Is Nothing Then
                Try
                    er.LoadCharItem(pi)
                Catch ex As Exception
                    SharedLogBase.Log(ex)
                End Try
            End If
            UpdateView()

        End If

        ' neue daten laden und an event weitergeben
        Try
            ' A row without a known _idProp, such as an empty one, throws and clears the
            ' selection.
            pi = er.colCharItems(CStr(Me.Rows.Item(rowNew).Item("_idProp")))
            opi = pi.Clone
            RaiseEvent CharSelected(pi)
        Catch ' exception bedeutet EmptyValue bei Index 
            pi = Nothing
            opi = Nothing
            RaiseEvent CharSelected(Nothing)
        End Try
    End Sub

    Private Sub OnItemChange()
        Try
            ' Same lookup as on row change, for the current row.
            pi = er.colCharItems(CStr(Me.Rows.Item(Me.Row).Item("_idProp")))
            opi = pi.Clone
            RaiseEvent CharSelected(pi)
        Catch ' exception bedeutet EmptyValue bei Index 
            pi = Nothing
            opi = Nothing
            RaiseEvent CharSelected(Nothing)
        End Try
    End Sub

    Private Sub fxgEditCharacteristics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' A click only selects when nothing is selected yet.
        If Not pi Is Nothing Then Exit Sub
        OnItemChange()
    End Sub

    Protected Sub fxgEditCharacteristics_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.BeforeEdit
        If pi Is Nothing Then Exit Sub

        Try
            ' Combo lists are set per edit because they depend on the selected item's unit class.
            Select Case Me.Cols(e.Col).Name
                Case "strUnit"
                    If pi.nUnitClass = UNIT_CLASS.PLAIN_STRING Then
                        Me.Cols("strUnit").ComboList = ""
                    Else
                        Me.Cols("strUnit").ComboList = UnitMan.AllUnitStrings(pi.nUnitClass)
                        ' With fewer than two units there is nothing to choose, so the edit is
                        ' cancelled.
                        If UnitMan.AllUnits(pi.nUnitClass).Count < 2 Then e.Cancel = True
                    End If
                Case "strValueVariable"
                    If pi.nUnitClass = UNIT_CLASS.BOOL Then
                        ' Boolean values get a localized true/false list; other types are typed
                        ' freely.
                        Me.Cols("strValueVariable").ComboList = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTrue", "#<strTrue>") & "|" & AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strFalse", "#<strFalse>")
                    Else
                        Me.Cols("strValueVariable").ComboList = ""
                    End If
            End Select
        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try
    End Sub

    Protected Sub fxgEditCharacteristics_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.AfterEdit
        ' When nothing is selected, the item is taken from the selected row.
        If pi Is Nothing Then
            Try
                pi = er.colCharItems(CStr(Me.Rows.Item(Me.RowSel).Item("_idProp")))
            Catch
                pi = Nothing
            End Try
        End If


        If pi Is Nothing Then Exit Sub

        Dim bForceLoad As Boolean = False
        Dim bChanged As Boolean = False
        ' Cleared on every edit; only a constant value edit sets it again.
        bValChecked = False

        ' for later comparison
        Dim nOldType As VAR_TYPE = pi.nType
        ' Kept to restore the value text if the type or unit changes.
        Dim strOldDisplayValue As String = pi.strDisplayValue

        Try
            Dim strName As String
            Dim def As I_Property
            Select Case Me.Cols(e.Col).Name
                Case "strName"
                    strName = CStr(Me.Rows.Item(e.Row).Item("strName"))

                    ' A listed name links the row to the definition: name in every supported
                    ' language, variable and multi value class by SmapType, unit class and GUID.
                    If slDefChars.Contains(strName) Then
                        def = CType(slDefChars(strName), I_Property)
                        def.Lang = er.ss.nLangID
                        pi.strName = def.Name

                        ' in alle Sprachen eintragen:
                        Dim nLang As Language
                        For Each nLang In Settings.SupportedLanguages
                            def.Lang = nLang
                            er.pm.strName(nLang, pi.iProp, False) = def.Name
                        Next
                        Select Case def.SmapType
                            Case PROP_CLASS.CALC
                                pi.strVariable = ""
                                pi.nMultiValClass = MULTI_VAL_CLASS.EDITABLE
                            Case PROP_CLASS.PARAMETRIC
                                pi.strVariable = "?"
                                pi.nMultiValClass = MULTI_VAL_CLASS.EDITABLE
                            Case PROP_CLASS.EXTENDED
                                ' Bei gemischten Werten löschen 
                                pi.strVariable = ""
                                pi.nMultiValClass = MULTI_VAL_CLASS.MIXED
                        End Select

                        ' on unitclass switch reset unit
                        If pi.nUnitClass <> def.UnitClass Then
                            pi.nUnitClass = def.UnitClass
                            pi.nUnit = UNIT.EMPTY
                            Try
                                If pi.nUnitClass = UNIT_CLASS.PERCENT AndAlso CStr(Me.Rows(e.Row)("strUnit")) = "" Then
                                    pi.nUnit = UNIT.UNITLESS
                                End If

                            Catch ex As Exception
                            End Try
                        End If

                        pi.guidProp = def.GUIDProp

                        bForceLoad = True

                    Else
                        ' not a default... frei formulierter Name.
                        ' ist dann nicht default
                        If pi.strName <> strName Then pi.guidProp = ""
                        pi.strName = strName
                    End If

                Case "strUnitClass"
                    pi.strUnitClass = CStr(Me.Rows.Item(e.Row).Item("strUnitClass"))
                    bForceLoad = True

                Case "strUnit"
                    pi.strUnit = CStr(Me.Rows.Item(e.Row).Item("strUnit"))
                    ' bChanged is true only for the first unit edit of the row from mode 20:
                    ' _nEdited 0 gives True and becomes 1, a second edit finds 1 and gives False.
                    bChanged = em >= 20 AndAlso CInt(Me.Rows.Item(e.Row).Item("_nEdited")) < 1
                    Me.Rows.Item(e.Row).Item("_nEdited") = CInt(Me.Rows.Item(e.Row).Item("_nEdited")) + 1
                    bForceLoad = True

                Case "strValueVariable", "strConst"

                    ' A constant stores the cell text as its value; otherwise the text becomes the
                    ' variable name.
                    If CBool(Me.Rows.Item(e.Row).Item("strConst")) Then
                        ' Check if empty variable must be set, but be const
                        bValChecked = True
                        If em >= 20 Then pi.nMultiValClass = MULTI_VAL_CLASS.EMPTY
                        pi.strDisplayValue = CStr(Me.Rows.Item(e.Row).Item("strValueVariable"))
                        pi.strVariable = ""
                        bForceLoad = True
                    Else
                        pi.strVariable = CStr(Me.Rows.Item(e.Row).Item("strValueVariable"))
                    End If


                Case "strDefault"
                    pi.bIsDefault = CBool(Me.Rows.Item(e.Row).Item("strDefault"))

                Case Else
            End Select

        Catch ex As Exception
            SharedLogBase.Log(ex)
        End Try

        If bForceLoad Then
            ' After a type change, or the first unit change, the old value text is applied again.
            If pi.nType <> nOldType Or bChanged Then
                Try
                    pi.strDisplayValue = strOldDisplayValue
                Catch ex As Exception
                    ' omit
                End Try
            End If
            ' Numse to OADate converseion eliminates time, so re-add it
            If pi.nType = VAR_TYPE.NUM_DATE Then
                ' A date value of zero is replaced by the current date and time.
                If pi.numVal = 0 Then pi.numVal = Date.Now.ToOADate
            End If

            Try
                er.LoadCharItem(pi)
                Me.Refresh()
            Catch ex As Exception
                SharedLogBase.Log(ex)
            End Try

        Else
            ' Edits that need no reload are only checked.
            er.CheckItem(pi)

        End If


        UpdateView()
    End Sub

End Class
