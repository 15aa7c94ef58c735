' Loads a part file into an editable DataSet, lets registered edit controls work on it, and writes
' the changes back to the file. Read fills the property manager, the SMAP stream, the
' back-calculation stream and the piping stream, then LoadData copies each one that exists into
' its own table. Each of the collections colCharItems, colBCItems and colPipingItems holds the
' item objects that back one table, and the Save methods write these items back into their
' streams. Write calls SaveData first, and the current EDIT_MODE decides how many of the streams
' are written or deleted in the file. Edit controls share this instance through their Report
' property and follow its mode, its loads and its validation.
Imports SMAP6
Imports SMAP6.Base
Imports SMAP6.Base.Settings
Imports AlleVia.Common
Imports SMAP6.Document
Imports SMAP6.Document.BCStream

Public Class EditReport
    Inherits LogBase
    Implements I_EditControl
    Implements IDisposable

#Region "Variablen"

#Region "Data"

    ' Tables und Columns in Data
    Public data As EditDataSet
    ''' <summary>
    ''' Holds the PropItem objects behind data.Chars, keyed by their index in pm as a string.
    ''' SaveChars writes them back into pm.
    ''' </summary>
    Public colCharItems As Collection
    ''' <summary>
    ''' Holds the BCItem objects behind data.BC, keyed by the BC_ATTR value as a string. It is
    ''' Nothing when there is no BC stream.
    ''' </summary>
    Public colBCItems As Collection
    ''' <summary>
    ''' Holds the piping items behind data.Piping, keyed by iProp. It is Nothing when there is no
    ''' piping stream.
    ''' </summary>
    Public colPipingItems As Collection

#End Region

#Region "Properties"

    Public ss As SingleStream
    Public cats As CatDict

    Private m_pm As InfoPropMan
    ''' <summary>
    ''' The setter also hands the new manager to ss.si when a stream is loaded, so the stream info
    ''' and this report work on the same object.
    ''' </summary>
    Public Property pm() As InfoPropMan
        Set(ByVal value As InfoPropMan)
            m_pm = value
            If ss IsNot Nothing Then ss.si.pm = value
        End Set
        Get
            Return m_pm
        End Get
    End Property

    Public bc As BCStream
    Public pip As PipingStream
    ''' <summary>
    ''' Keeps the path as passed to Read, not the local copy, and CreateStream and LoadSmap take the
    ''' part file name from it.
    ''' </summary>
    Public strFilePath As String ' Physikalischer Pfad zum Teil
    Public strDisplayPath As String ' Angezeigter Pfad zum Teil
    ''' <summary>
    ''' Variant index used for the multistream part and when reading BC and piping items.
    ''' </summary>
    Protected nVariant As Integer = 0 ' Aktive Baugruppenvariante
    Public pipCSCount As Integer
    Public defLengthUnit As UNIT
#End Region

#Region "Events"

    Public Event CharsChanged()
    Public Event HeaderChanged()
    Public Event RejectChanges()

    Public Event PropItemError(ByVal str As String)
    Public Event PropItemOK()

    ''' <summary>
    ''' Derived classes can override these raisers to react before or instead of the event.
    ''' </summary>
    Public Overridable Sub OnCharsChanged()
        RaiseEvent CharsChanged()
    End Sub

    Public Overridable Sub OnHeaderChanged()
        RaiseEvent HeaderChanged()
    End Sub

    Public Overridable Sub OnRejectChanges()
        RaiseEvent RejectChanges()
    End Sub
#End Region
#End Region


#Region "Load and Save"

    Sub New(Optional ByVal lm As LogMan = Nothing)
        Me.lm = lm
        data = New EditDataSet()

        ' Sets the display order of each table's default view; the tables themselves keep their
        ' insertion order.
        data.FileProps.DefaultView.Sort = "_nPropClass"
        data.Chars.DefaultView.Sort = "_idProp"
        data.BC.DefaultView.Sort = "_idProp"
        data.Piping.DefaultView.Sort = "_idProp"

        ' Must exist before AddEditControl, SetMode or UpdateView run.
        colEditControls = New Collection
    End Sub

    Public Sub Read(ByVal strFile As String, Optional ByVal nVariant As Integer = 0)

        ' The original path is kept, and strFile is replaced by the local path that the readers
        ' below actually open.
        strFilePath = strFile

        ' On a managed platform a file that does not exist yet is only mapped to its local path,
        ' because there is nothing to download. Otherwise the file is always downloaded for
        ' reading.
        If ManagedPlatform Then
            If FileServer.FileExists(strFile) Then
                strFile = FileServer.DownloadForRead(strFile)
            Else
                strFile = FileServer.GetLocalPath(strFile)
            End If
        Else
            strFile = FileServer.DownloadForRead(strFile)
        End If

        Me.nVariant = nVariant

        ' A fresh manager is created on every read, and the setter links it to ss if a stream from
        ' an earlier read is still set.
        pm = New InfoPropMan

        Dim si As SMAPInfo
        ' Read failures are only logged, so loading goes on with whatever could be read.
        Try
            pm.ReadFile(strFile)
        Catch ex As Exception
            Log(ex)
        End Try
        Try
            si = New SMAPInfo(pm)
            si.lm = lm
            si.Read(strFile)
        Catch ex As Exception
            Log(ex)
        End Try

        Select Case si.nStreamType
            Case SMAPInfo.STREAM_TYPE.EMPTY
                ss = Nothing
            Case SMAPInfo.STREAM_TYPE.SINGLESTREAM
                ss = si.ss
            Case SMAPInfo.STREAM_TYPE.MULTISTREAM
                ' Aktuelle Variante sicherstellen
                If nVariant >= si.ms.nPartCount Then nVariant = 0
                Me.nVariant = nVariant
                ss = si.ms.SS(nVariant)
                ' Variationsattribute hinzufügen
                si.gs.AddPropsTo(pm, nVariant)
        End Select

        bc = New BCStream
        ' If the BC stream cannot be read it is set to Nothing, so LoadData skips it and Write
        ' deletes BC data from the file.
        Try
            bc.Read(strFile)
        Catch ex As Exception
            Log(ex)
            bc = Nothing
        End Try

        pip = New PipingStream
        Try
            pip.Read(strFile)
        Catch ex As Exception
            Log(ex)
            pip = Nothing
        End Try

        LoadData()
    End Sub

    Protected Sub LoadData()
        ' Clears every table before reloading, so rows left from an earlier part cannot survive.
        ' Each source is loaded only if it is present.
        data.Clear()
        If pm IsNot Nothing Then LoadFileProps()

        ' Loads the SMAP data in the current UI language.
        If ss IsNot Nothing Then LoadSmap(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language)

        If bc IsNot Nothing Then LoadBC()

        If pip IsNot Nothing Then LoadPiping()
    End Sub

    Private Sub I_EditControl_LoadData() Implements I_EditControl.LoadData
        LoadData()
    End Sub

    Protected Sub SaveData()
        ' EDIT_MODE levels are compared as ordered values: file properties are saved from
        ' PROPERTIES upward, and the stream data only from INFO upward.
        If em < EDIT_MODE.PROPERTIES Then Exit Sub
        SaveFileProps()
        If em < EDIT_MODE.INFO Then Exit Sub
        VisNavHelper.AcceptChanges()
        SaveBC()
        SavePiping()

    End Sub

    Private Sub I_EditControl_SaveData() Implements I_EditControl.SaveData
        SaveData()
    End Sub

    Public Function Write(ByVal strFile As String) As EDIT_RESULT
        ' Pushes the table contents into the in-memory objects before anything is written.
        SaveData()

        ' Below PROPERTIES nothing is written or uploaded.
        If em < EDIT_MODE.PROPERTIES Then Return EDIT_RESULT.NO_CHANGE
        Dim fsFile As String = strFile
        Dim result As EDIT_RESULT

        ' Picks the local file to write to, with the same platform split as Read but downloading
        ' for edit.
        If ManagedPlatform Then
            If FileServer.FileExists(strFile) Then
                fsFile = FileServer.DownloadForEdit(strFile)
            Else
                fsFile = FileServer.GetLocalPath(strFile)
            End If
        Else
            fsFile = FileServer.DownloadForEdit(strFile)
        End If

        Try
            pm.WriteFile(fsFile, True)
        Catch ex As Exception
            Log(ex)
        End Try
        ' Below INFO only the properties are written. From INFO upward every stream is written
        ' when present and removed from the file when absent, so a stream dropped in the editor
        ' also disappears from the file.
        If em < EDIT_MODE.INFO Then
            result = EDIT_RESULT.VAL_CHANGE
        Else
            If ss IsNot Nothing Then
                Try
                    ss.si.Write(fsFile, False, True)
                Catch ex As Exception
                    Log(ex)
                End Try
            Else
                SMAPInfo.DeleteAll(fsFile)
            End If

            If bc IsNot Nothing Then
                Try
                    bc.Write(fsFile)
                Catch ex As Exception
                    Log(ex)
                End Try
            Else
                ' A temporary stream object exists only to delete the stream's data from the file
                ' and is disposed at once.
                bc = New BCStream
                bc.Delete(fsFile)
                bc.Dispose()
                bc = Nothing
            End If

            If pip IsNot Nothing Then
                Try
                    pip.Write(fsFile)
                Catch ex As Exception
                    Log(ex)
                End Try
            Else
                pip = New PipingStream
                pip.Delete(fsFile)
                pip.Dispose()
                pip = Nothing
            End If

            ' From SURFACES upward NEW_CAT is returned instead of VAL_CHANGE.
            If em < EDIT_MODE.SURFACES Then
                result = EDIT_RESULT.VAL_CHANGE
            Else
                result = EDIT_RESULT.NEW_CAT
            End If
        End If

        ' The upload runs for both INFO-level results, but not for the early NO_CHANGE return.
        FileServer.UploadAfterEdit(strFile, False, Nothing)

        Return result
    End Function

#End Region

#Region "FileProps"

    ''' <summary>
    ''' Copies a property into the table unless it is a plain custom property that is not
    ''' reportable, so plain custom properties only appear when Document marks them as reportable.
    ''' The last column starts at 0.
    ''' </summary>
    Public Sub LoadFileProps()
        ' Alle Dateiinfoeigenschaften des Teils übertragen
        For Each PVT As PropValTwin In pm
            ' Über Eigenschaften des DMSTeils hinaus nur Reportingeigenschaften übernehmen
            If CType(PVT.SmapTyp, PROP_CLASS) <> PROP_CLASS.PLAIN_CUSTOM OrElse _
             Document.Document.IsReportableProp(PVT.Name) Then

                data.FileProps.AddFilePropsRow(PVT.Id_prop, CInt(PVT.SmapTyp), PVT.Name, PVT.strVal, 0)
            End If
        Next
    End Sub

    Sub SaveFileProps()
        ' ClearCustom runs before the loop, so the class 400 rows are written into Custom after
        ' it. Rows of class 300 or 350 write their value back to the item with the same id. Rows
        ' of any other class are not written back.
        pm.ClearCustom()
        For Each row As EditDataSet.FilePropsRow In data.FileProps
            Dim nc As PROP_CLASS = CType(row._nPropClass, PROP_CLASS)
            If nc = 300 OrElse nc = 350 Then
                ' Plaineigenschaften setzen
                pm.Item(row._idProp).strVal = row.strValue
            ElseIf nc = 400 Then
                ' Reportingeigenschaften als benutzerdefiniert setzen
                pm.Custom(row.strName) = row.strValue
            End If
        Next
    End Sub

    ''' <summary>
    ''' Kopiert Reportingeigenschaften, die Zeichnungseigenschaften sind aus den Variablen
    ''' </summary>
    ''' <remarks>Sollte aufgerufen werden, wenn sichergestellt ist, dass die pm Kopie von SS ist</remarks>
    Public Sub SyncFileProps()
        ' Copies into each file property row the value of the one variable characteristic with the
        ' same name. Rows that match no characteristic or more than one keep their value.
        Dim irows() As EditDataSet.CharsRow

        For Each row As EditDataSet.FilePropsRow In data.FileProps
            ' Single quotes are doubled so that names containing them stay valid in the
            ' DataTable.Select filter.
            irows = data.Chars.Select("strName='" & row.strName.Replace("'", "''") & "' AND _nPropClass=" & PROP_CLASS.CHAR_VARIABLE)
            If irows.Length <> 1 Then Continue For
            ' Reportingeigenschaften als benutzerdefiniert setzen
            row.strValue = irows(0).strValueVariable
        Next
    End Sub

    ''' <summary>
    ''' Returns the first plain custom row named PartType, or Nothing when there is none.
    ''' </summary>
    Private Function PTRow() As EditDataSet.FilePropsRow

        Dim iRows() As EditDataSet.FilePropsRow
        iRows = data.FileProps.Select("_nPropClass = " & PROP_CLASS.PLAIN_CUSTOM & " AND strName='PartType'")
        If iRows.Length = 0 Then Return Nothing
        Return iRows(0)

    End Function

    Public Property PartType() As String
        Get

            Dim ptr As EditDataSet.FilePropsRow = PTRow()
            ' An absent PartType reads as an empty string.
            If ptr Is Nothing Then Return ""
            Return ptr.strValue

        End Get
        Set(ByVal Value As String)
            Dim ptr As EditDataSet.FilePropsRow = PTRow()
            If ptr Is Nothing Then
                ' A new row gets the negated row count as its id and the row count as its sort
                ' index. With 5 rows the id is -5 and the sort is 5. With an empty table both are
                ' 0.
                ptr = data.FileProps.NewFilePropsRow
                ptr._nPropClass = PROP_CLASS.PLAIN_CUSTOM
                ptr._idProp = -data.FileProps.Rows.Count
                ptr._nSort = data.FileProps.Rows.Count
                ptr.strName = "PartType"
                ptr.strValue = Value

                data.FileProps.AddFilePropsRow(ptr)
            Else
                ptr.strValue = Value
            End If
        End Set
    End Property


#End Region

#Region "SMAP-Char"

    ''' <summary>
    ''' Laed smap-Daten des übergebenen Teils
    ''' </summary>
    ''' <param name="nLangID">Sprache des zu ladenden Charstream</param>
    Public Sub LoadSmap(ByVal nLangID As Language)
        ' Without a stream a new single stream is created. Otherwise the current items are written
        ' back into pm first, so edits made in the old language are not lost when the language
        ' changes.
        If ss Is Nothing Then
            CreateStream()
        Else
            SaveChars()
        End If

        ' If there are no smap data for the given langauge create it
        If nLangID = Language.Empty Then Exit Sub
        ' When the stream lacks the requested language it is built from a fallback language: the
        ' default language if the stream has it, otherwise ss.si.nAnyLang. Only empty texts are
        ' filled.
        If Not ss.HasLang(nLangID) Then
            Dim nDL As Language
            nDL = DefaultLanguage
            If Not ss.HasLang(nDL) Then nDL = ss.si.nAnyLang

            With ss.LH(nLangID)
                ' Fill LHs language specific information, if not given
                If .strCatPath.Length = 0 Then .strCatPath = ss.LH(nDL).strCatPath
                If .strCatSpec.Length = 0 Then .strCatSpec = ss.LH(nDL).strCatSpec
            End With
            With ss.LD(nLangID)
                'Fill LDs language specific information, if not given
                If .strPartName.Length = 0 Then .strPartName = ss.LD(nDL).strPartName
                If .strPartFileName.Length = 0 Then .strPartFileName = ss.LD(nDL).strPartFileName
                If .strPartFileName.Length = 0 Then .strPartFileName = FileServer.GetFileName(strFilePath)
            End With

            With pm

                ' strName der zusätzlichen Langauge mit Eigenschaftsdefinitionen ergänzen
                Dim i As Integer
                ' Fills each missing property name for the new language. The definition is looked
                ' up by property class and GUID, first in DBCache and then in DefCharSet.
                For i = 0 To .nPropSum - 1
                    Try
                        Dim p As Integer = 0
                        Try
                            p = Len(.strName(nLangID, i))
                        Catch ex As Exception
                        End Try
                        If p = 0 Then
                            Dim pd As New PropDef
                            pd.SmapType = .nPropClass(i)
                            pd.GUIDProp = .guidProp(i)
                            pd.ID = DBCache.Properties.Find(pd)
                            If pd.ID > 0 Then
                                pd = DBCache.Properties(pd.ID)
                            Else
                                pd = DefCharSet.GetProp(pd.GUIDProp)
                            End If
                            ' Without a definition the name is copied from the fallback language.
                            ' When the requested language is itself the fallback, the name is
                            ' copied from nAnyLang instead.
                            If pd Is Nothing Then
                                If nLangID <> nDL Then
                                    .strName(nLangID, i) = .strName(nDL, i)
                                Else
                                    .strName(nLangID, i) = .strName(ss.si.nAnyLang, i)
                                End If
                            Else
                                ' With a definition the name is set in both the new language and
                                ' the fallback language, and pd.Lang is then set back to the UI
                                ' language.
                                pd.Lang = nLangID
                                .strName(pd.Lang, i) = pd.Name
                                pd.Lang = nDL
                                .strName(pd.Lang, i) = pd.Name
                                pd.Lang = Singleton(Of LRS).Instance.Language
                            End If

                        End If
                    Catch ex As Exception
                        Try
                            If nLangID <> nDL Then
                                .strName(nLangID, i) = .strName(nDL, i)
                            Else
                                .strName(nLangID, i) = .strName(ss.si.nAnyLang, i)
                            End If
                        Catch ex2 As Exception
                            .strName(nLangID, i) = ""
                        End Try
                    End Try
                Next
            End With
        End If

        ' The language is switched only after the names exist, so the reload below can read them.
        ss.SetLangID(nLangID)

        ' Dialog an neue Sprache anpassen
        OnHeaderChanged()
        LoadChars()
    End Sub

    ''' <summary>
    ''' Füllt CharGrid mit Charset für die übergebenen PartID
    ''' Die Definitionsmenge wird aus der DB ergänzt.
    ''' </summary>
    ''' <remarks>Wird von den Eigenschaften und Verknüpfungen geteilt verwendet für die Charset-Grids des Dialogs</remarks>
    Public Sub LoadChars()
        ' Lets pending UI messages run before the grid data is rebuilt.
        Application.DoEvents()
        colCharItems = New Collection
        data.Chars.Clear()

        Dim i As Integer
        For i = 0 To pm.nPropSum - 1
            ' Items come from pm for the stream's current part and language, in pm's index order.
            Dim PI As PropItem = pm.GetItem(i, ss.iPart, ss.nLangID)

            LoadCharItem(PI)

            colCharItems.Add(PI, i.ToString)

        Next

        OnCharsChanged()
    End Sub

    ''' <summary>
    ''' Replaces the property definitions with those of the category cat_id and keeps any entered
    ''' value whose GUID exists in both the old and the new set.
    ''' </summary>
    Public Sub LoadCharsFromDB(ByVal cat_id As Integer)
        ' Ermitteln der bereits definierten Charwerte
        Dim vals As New Hashtable
        Dim pil As PropertyIDList

        ' Hashtable.Add throws on a repeated GUID, and the empty catch then stops collecting,
        ' keeping only the values gathered so far.
        Try
            For Each pi As PropItem In pm.PropItemArray()
                vals.Add(pi.guidProp, pi.strDisplayValue)
            Next
        Catch ex As Exception
        End Try
        pm.pds.Clear()

        ' Charset aus DB laden
        pil = DBCache.CatProp.FindByID_CAT(cat_id)

        Dim i As Integer
        For i = 0 To pil.Count - 1
            Dim pd As I_SMAPProperty = DBCache.CatProp.Properties(cat_id, pil(i))
            pm.Add(pd)
        Next

        ' Übernahme aller Werte aus def, die es auch im neuen Charset gibt.
        Try
            For Each pi As PropItem In pm.PropItemArray
                If vals.Contains(pi.guidProp) Then
                    pi.strDisplayValue = CType(vals(pi.guidProp), String)
                    pm.SetItem(pi)
                End If
            Next
        Catch ex As Exception
        End Try

        LoadChars()
    End Sub

    Public Sub CheckItem(ByVal pi As PropItem)
        Dim row As EditDataSet.CharsRow = data.Chars.FindBy_idProp(pi.iProp)
        If row Is Nothing Then Exit Sub

        Try
            Dim lm As New MemoryLogMan
            ' An item counts as valid when Check passes and it is either not constant or its
            ' display value equals the row's value. Because the operator is And, Check always runs
            ' and fills lm. A failed item is marked with class -1 and its messages are raised. If
            ' the check throws, the row keeps the item's real class and no event is raised.
            If pi.Check(lm) And (Not pi.bIsConst OrElse pi.strDisplayValue = row.strValueVariable) Then
                row._nPropClass = pi.nPropClass
                RaiseEvent PropItemOK()
            Else
                row._nPropClass = -1
                RaiseEvent PropItemError(CType(lm.ToString, String))
            End If
        Catch ex As Exception
            row._nPropClass = pi.nPropClass
        End Try
    End Sub

    Public Sub LoadCharItem(ByVal pi As PropItem)
        Dim row As EditDataSet.CharsRow = data.Chars.FindBy_idProp(pi.iProp)
        ' A missing row is appended with the current row count as its sort index, and its fields
        ' are then overwritten below.
        If row Is Nothing Then
            row = data.Chars.AddCharsRow(pi.iProp, 0, "", True, "", "", "", False, data.Chars.Rows.Count, 0)
        End If

        row._nPropClass = pi.nPropClass
        row.strName = pi.strName


        row.strConst = pi.bIsConst

        ' The shared column holds the display value for constant items and the variable expression
        ' for all other items.
        If pi.bIsConst Then
            row.strValueVariable = pi.strDisplayValue
        Else
            row.strValueVariable = pi.strVariable
        End If
        row.strUnitClass = pi.strUnitClass
        row.strUnit = pi.strUnit
        row.strDefault = pi.bIsDefault

        CheckItem(pi)
    End Sub

    Public Sub UnLoadCharItem(ByVal pi As PropItem)
        ' The whole table is rebuilt, so row order and indexes follow pm after the removal.
        pm.RemoveItem(pi)
        LoadChars()
    End Sub


    Public Sub CreateStream()
        Try
            ' Builds a single stream over the current pm with the current time, version 1.00,
            ' priority 1, and a part file name taken from strFilePath for every supported
            ' language. On failure the error is only logged and ss keeps its earlier value.
            Dim si As New SMAPInfo(pm)
            si.nStreamType = SMAPInfo.STREAM_TYPE.SINGLESTREAM
            si.lm = lm
            ss = si.ss
            ss.SH.dtPartDate = Date.Now
            ss.SH.PartVersion = New Base.SmapVersion("1.00")
            ss.SD.nPriority = 1

            Dim l As Language
            For Each l In Settings.SupportedLanguages
                ss.LD(l).strPartFileName = FileServer.GetFileName(strFilePath)
            Next
        Catch ex As Exception
            Log(ex)
        End Try
    End Sub

    Public Sub SaveChars()
        If ss Is Nothing Or colCharItems Is Nothing Then Exit Sub

        For Each PI As PropItem In colCharItems
            ' Items whose language the stream does not have are skipped.
            If ss.si.HasLang(PI.nLangID) Then pm.SetItem(PI)
        Next
    End Sub


#End Region

#Region "Backcalc"

    ''' <summary>
    ''' A bcc of 0 selects the class stored in the stream. Length items are shown in defLengthUnit,
    ''' because Report returns this instance.
    ''' </summary>
    Public Sub LoadBC(Optional ByVal bcc As BC_CLASS = Nothing)
        data.BC.Clear()
        If bc Is Nothing Then
            colBCItems = Nothing
        Else
            colBCItems = New Collection
            If bcc = 0 Then bcc = bc.bcClass
            For Each ba As BC_ATTR In BCStream.ClassAttrs(bcc)
                Dim PI As BCItem = bc.GetItem(ba, nVariant)
                If PI.nUnitClass = Base.UNIT_CLASS.LENGTH Then PI.nUnit = Report.defLengthUnit

                LoadBCItem(PI)
                colBCItems.Add(PI, CType(ba, Integer).ToString)
            Next
        End If
    End Sub

    Public Sub LoadBCItem(ByVal pi As PropItem)
        Dim row As EditDataSet.BCRow = data.BC.FindBy_idProp(pi.iProp)
        If row Is Nothing Then
            row = data.BC.AddBCRow(pi.iProp, "", "", "", "")
        End If

        row.strName = pi.strName
        row.strValue = pi.strDisplayValue
        row.strUnitClass = pi.strUnitClass
        row.strUnit = pi.strUnit
    End Sub

    Public Sub SaveBC()
        If bc Is Nothing Or colBCItems Is Nothing Then Exit Sub

        ' The Var table is emptied first, so only the items now in colBCItems end up in the
        ' stream.
        bc.bcs.Var.Clear()

        For Each BCI As BCStream.BCItem In colBCItems
            bc.SetItem(BCI)
        Next

        ' A stream with class 0 is dropped, and Write then deletes the BC data from the file.
        If bc.bcClass = 0 Then
            bc = Nothing
        End If
    End Sub

#End Region

#Region "Piping"

    ''' <summary>
    ''' iCS selects the coordinate system whose attribute values are loaded. It defaults to the
    ''' first one.
    ''' </summary>
    Public Sub LoadPiping(Optional ByVal iCS As Integer = 0)
        data.Piping.Clear()
        If pip Is Nothing Then
            colPipingItems = Nothing
        Else
            colPipingItems = New Collection
            Dim ar As PipingStreamSet.AttrRow
            For Each ar In pip.pps.Attr
                Dim PI As PropItem = pip.GetItem(iCS, ar.strAttr, nVariant)
                LoadPipingItem(PI)
                colPipingItems.Add(PI, PI.iProp.ToString)
            Next
        End If
    End Sub

    Public Sub CreatePiping(ByVal csCount As Integer, ByVal defUnit As UNIT)
        pip = New PipingStream

        ' Starts from PipingTemplate.xml in the application start folder and sets the unit of the
        ' CD attribute to defUnit.
        Base.FileServer.ReadXML(pip.pps, Base.FileServer.BuildPath(Application.StartupPath, "PipingTemplate.xml"), XmlReadMode.Auto)

        ' Defaultunit auf Cd setzen
        pip.pps.Attr.FindBystrAttr("CD").nUnit = defUnit

        Dim i As Integer

        ' Each point from 2 to csCount adds an input and an output CS row with the next two
        ' indexes, plus a matching Var row for each. If the template leaves 2 CS rows, point 2
        ' adds rows 2 and 3. A csCount of 1 or less adds no points.
        For i = 2 To csCount
            With pip.pps
                Dim irow As Integer = .CS.Rows.Count
                .CS.AddCSRow(irow, "INPUT_POINT_" & i)
                .Var.AddVarRow(0, irow, "IO", "", 1, 1)

                .CS.AddCSRow(irow + 1, "OUTPUT_POINT_" & i)
                .Var.AddVarRow(0, irow + 1, "IO", "", 2, 1)
                .AcceptChanges()
            End With
        Next

        LoadPiping()
    End Sub

    Public Sub LoadPipingItem(ByVal pi As PropItem)
        Dim row As EditDataSet.PipingRow = data.Piping.FindBy_idProp(pi.iProp)
        If row Is Nothing Then
            row = data.Piping.AddPipingRow(pi.iProp, "", "", "", "")
        End If

        row.strName = pi.strName
        row.strValue = pi.strDisplayValue
        row.strUnitClass = pi.strUnitClass
        row.strUnit = pi.strUnit
    End Sub

    Public Sub SavePiping()
        If pip Is Nothing Or colPipingItems Is Nothing Then Exit Sub

        ' Writes every item of the collection back into the piping stream. It does nothing while
        ' there is no stream or no loaded collection.
        For Each BCI As PipingStream.PipingItem In colPipingItems
            pip.SetItem(BCI)
        Next
    End Sub

#End Region

#Region "Control handling"

    ''' <summary>
    ''' Holds the controls reloaded by the last Switch, so the next Switch can save them first.
    ''' </summary>
    Protected ecPrev As Collection

    Protected colEditControls As Collection

    ''' <summary>
    ''' The control is linked to this report before it loads data, and it gets the current mode
    ''' after the load.
    ''' </summary>
    Public Sub AddEditControl(ByVal ec As I_EditControl)
        colEditControls.Add(ec)
        ec.Report = Me
        ec.LoadData()
        ec.SetMode(em, Me.ptype)
    End Sub

    Sub ClearControls()
        colEditControls = New Collection
    End Sub

    Protected em As EDIT_MODE = EDIT_MODE.EMPTY
    Public ptype As PART_TYPE

    ''' <summary>
    ''' The report is its own report, so reading the property returns this instance and setting it
    ''' throws.
    ''' </summary>
    Public Property Report() As EditReport Implements I_EditControl.Report
        Get
            Return Me
        End Get
        Set(ByVal Value As EditReport)
            Throw New NotSupportedException
        End Set
    End Property

    ''' <summary>
    ''' Stores the mode and part type and passes them on to every registered control.
    ''' </summary>
    Public Sub SetMode(ByVal nem As EDIT_MODE, ByVal pt As PART_TYPE) Implements I_EditControl.SetMode
        em = nem
        ptype = pt
        Dim ec As I_EditControl
        For Each ec In colEditControls
            ec.SetMode(em, ptype)
        Next
    End Sub

    Public Sub UpdateView() Implements I_EditControl.UpdateView
        If data Is Nothing Then Exit Sub
        ' An exception from one control ends the loop, and the controls after it are not updated.
        Try
            For Each ec As I_EditControl In colEditControls
                ec.UpdateView()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Function Validate() As Boolean
        ' Below INFO validation always passes.
        If em < EDIT_MODE.INFO Then Return True
        Return Validate(ptype, lm)
    End Function

    Public Function Validate(ByVal val As PART_TYPE, ByVal lm As LogMan) As Boolean Implements I_EditControl.Validate
        Dim bOK As Boolean = True
        Try
            For Each ec As I_EditControl In colEditControls
                ' Only a control that returns False fails validation. A control that throws is
                ' skipped.
                Try
                    If Not ec.Validate(val, lm) Then bOK = False
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
            lm.Log(ex, LogMan.LOG_MODE.DEBUG_INFO)
            bOK = False
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Saves the controls loaded by the last switch, then reloads the controls that want a switch
    ''' reload and whose parent control has the given name. An empty name only saves and clears the
    ''' list.
    ''' </summary>
    Public Sub Switch(ByVal strParentName As String)
        Try
            If ecPrev IsNot Nothing Then
                For Each ec As I_EditControl In ecPrev
                    ec.SaveData()
                Next

            End If

            ecPrev = New Collection

            If Len(strParentName) < 1 Then Exit Sub

            For Each ec As I_EditControl In colEditControls
                If ec.WantSwitchReload Then
                    Dim parent As Control = CType(ec, Control).Parent
                    If parent Is Nothing Then Continue For
                    If parent.Name = strParentName Then
                        ec.LoadData()
                        ecPrev.Add(ec)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property WantSwitchReload() As Boolean Implements I_EditControl.WantSwitchReload
        Get
            ' The report itself never asks to be reloaded on a switch.
            Return False
        End Get
    End Property

#End Region

#Region "Dispose"
    ''' <summary>
    ''' Disposes the data set, cats and both streams and sets each of them to Nothing, so a second
    ''' call does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If data IsNot Nothing Then
            data.Dispose()
            data = Nothing
        End If

        If cats IsNot Nothing Then
            cats.Dispose()
            cats = Nothing
        End If

        If bc IsNot Nothing Then
            bc.Dispose()
            bc = Nothing
        End If

        If pip IsNot Nothing Then
            pip.Dispose()
            pip = Nothing
        End If
    End Sub
#End Region


End Class
