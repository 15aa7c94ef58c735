' Fills a DataTable report from an I_Reportable source. Assigning DataSource rebuilds the table
' immediately and subscribes Rebind to the source's DataChange, so every later source change
' refills the table. Rebind passes the table, the property and document-attribute filters and the
' display options to the source's Fill. The filter lists are created lazily and set bFilterChanged
' when they change; Rebind passes that flag to Fill and clears it afterwards. An attached
' PropertyStorage drives the property filter and can trigger a rebind. Subclasses override Data to
' supply typed tables with captions.
Imports AlleVia.Common.Diagnostic
Imports SMAP6.Base

''' <summary>
''' Klasse füllt eine Datentabelle
''' </summary>
Public Class TableReport
    Implements IDisposable, SMAP6.Base.I_Report

    ''' <summary>
    ''' 0 bedeutet nach Handle sortieren
    ''' </summary>
    Private m_SortCol As Integer = -1

    ''' <summary>
    ''' Passed to Fill on every Rebind.
    ''' </summary>
    Private m_DisplayUnits As Boolean


    Event BeginLoadData() Implements SMAP6.Base.I_Report.BeginLoadData
    Event EndLoadData() Implements SMAP6.Base.I_Report.EndLoadData
    Event ReportDataChanged(ByVal Data As Object) Implements SMAP6.Base.I_Report.ReportDataChanged

    ''' <summary>
    ''' Setzen eines Filterkriteriums: Sortierung der Eigenschaften.
    ''' </summary>
    ''' <value>0 bedeutet handle, EigenschaftenID: -1 bedenetet default</value>
    Public Property SortPropID() As Integer
        Get
            Return m_SortCol
        End Get
        Set(ByVal Value As Integer)
            m_SortCol = Value
        End Set
    End Property

    Public Property DisplayUnits() As Boolean
        Get
            Return m_DisplayUnits
        End Get
        Set(ByVal Value As Boolean)
            m_DisplayUnits = value
        End Set
    End Property

    ''' <summary>
    ''' entfernen von leeren Spalten
    ''' </summary>
    Public Property RemoveEmptyCols() As Boolean
        Get
            Return m_RemoveEmptyC

        End Get
        Set(ByVal Value As Boolean)
            m_RemoveEmptyC = Value

        End Set
    End Property
    ''' <summary>
    ''' Backing field for RemoveEmptyCols, passed to Fill.
    ''' </summary>
    Protected m_RemoveEmptyC As Boolean

    ''' <summary>
    ''' Dastentabelle
    ''' </summary>
    Public Overridable ReadOnly Property Data() As System.Data.DataTable
        Get
            ' Created lazily here; subclasses override this property to create a typed table and
            ' set its captions.
            If Me.m_Data Is Nothing Then
                m_Data = New System.Data.DataTable
            End If
            Return m_Data
        End Get
    End Property

    Protected m_Data As DataTable
    ''' <summary>
    ''' Eigenschaften die nicht angezeigt werden sollen
    ''' </summary>
    Public ReadOnly Property Pfilter() As PropertyIDList Implements SMAP6.Base.I_Report.Pfilter
        Get
            ' Created on first use. Its ListChange handler marks the filter as changed for the
            ' next Fill.
            If m_PropF Is Nothing Then
                m_PropF = New SMAP6.Base.PropertyIDList()
                AddHandler m_PropF.ListChange, AddressOf onRepFilterChanged
            End If
            Return m_PropF
        End Get
    End Property
    Protected m_PropF As SMAP6.Base.PropertyIDList

    Public ReadOnly Property DAfilter() As DocAttribList Implements SMAP6.Base.I_Report.DAfilter
        Get
            If m_DocAF Is Nothing Then
                m_DocAF = New DocAttribList()
                AddHandler m_DocAF.ListChange, AddressOf onRepFilterChanged

            End If
            Return m_DocAF
        End Get
    End Property
    Protected m_DocAF As DocAttribList

    Protected bFilterChanged As Boolean

    ''' <summary>
    ''' Only sets a flag; the table is not rebuilt until the next Rebind.
    ''' </summary>
    Public Sub onRepFilterChanged()
        bFilterChanged = True
    End Sub


    ''' <summary>
    ''' Errors are swallowed, for example when no table was ever created. Detaching from the source
    ''' stops its DataChange from calling Rebind on a disposed report.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            Me.m_Data.Dispose()
        Catch
        End Try
        Try
            If m_DS IsNot Nothing Then
                RemoveHandler m_DS.DataChange, AddressOf Rebind
            End If
            Me.m_DS = Nothing
            Me.propStorage = Nothing
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Bereitstellen der Datenquelle
    ''' </summary>
    Public Overridable Property DataSource() As I_Reportable Implements SMAP6.Base.I_Report.DataSource
        Get
            Return m_DS
        End Get
        Set(ByVal Value As I_Reportable)
            ' The old source is unhooked before it is replaced. A new source is filled once before
            ' it is subscribed; assigning Nothing leaves the current table as it is.
            If m_DS IsNot Nothing Then
                RemoveHandler m_DS.DataChange, AddressOf Rebind
            End If
            m_DS = Value
            If m_DS IsNot Nothing Then
                Rebind()
                AddHandler m_DS.DataChange, AddressOf Rebind
            End If
        End Set
    End Property
    Protected m_DS As I_Reportable

    ''' <summary>
    ''' Neuerstellung der Tabelle.
    ''' </summary>
    Sub Rebind() Implements SMAP6.Base.I_Report.Rebind
        RaiseEvent BeginLoadData()
        ' Reading Data forces creation of the subclass's typed table, because Fill is handed the
        ' field m_Data, which could still be Nothing otherwise.
        Dim tbl As System.Data.DataTable = Me.Data
        DataSource.Fill(m_Data, Pfilter, DAfilter, bFilterChanged, DisplayUnits, RemoveEmptyCols, SortPropID)
        RaiseEvent EndLoadData()
        ' Cleared only after Fill, so the next Fill sees only filter changes made after this
        ' rebuild.
        bFilterChanged = False
        NotifyDataChange()
    End Sub
    ''' <summary>
    ''' DataChanged - Event in Unterklasse auslösen
    ''' </summary>
    Sub NotifyDataChange()
        RaiseEvent ReportDataChanged(Data)
    End Sub
    ''' <summary>
    '''  Datenspalte abhängig von einer Eigenschaften ID
    ''' </summary>
    ''' <remarks>ACHTUNG: Kann sich verändern. Immer lesen.</remarks>
    Default Public ReadOnly Property DataDisplayColumn(ByVal propID As Integer) As System.Data.DataColumn
        Get
            ' Column names are derived from the property ID by DBDocArray. The columns can change
            ' on each Fill, and DataColumnCollection returns Nothing for a name that is not
            ' present.
            Return Me.Data.Columns(DBDocArray.GetDisplayColName(propID))
        End Get
    End Property
    ''' <summary>
    ''' Ziffernfolge ohne Einheitszeichen
    ''' </summary>
    ''' <param name="propID">Eigenschaftenschlüssel</param>
    Public ReadOnly Property DataNoUnitColumn(ByVal propID As Integer) As DataColumn
        Get
            Return Me.Data.Columns(DBDocArray.GetNoUnitColName(propID))
        End Get
    End Property
    Public ReadOnly Property DataNum0Column(ByVal propID As Integer) As System.Data.DataColumn
        Get
            Return Me.Data.Columns(DBDocArray.GetNum0ColName(propID))
        End Get
    End Property
    Public ReadOnly Property DataNum1Column(ByVal propID As Integer) As System.Data.DataColumn
        Get
            Return Me.Data.Columns(DBDocArray.GetNum1ColName(propID))
        End Get
    End Property
    Public ReadOnly Property DataIsNumColumn(ByVal propID As Integer) As System.Data.DataColumn
        Get
            Return Me.Data.Columns(DBDocArray.GetIsNumColName(propID))
        End Get
    End Property

    Protected WithEvents propStorage As PropertyStorage
    ''' <summary>
    ''' Graphische Benutzerführung um auf maßgebende Eigenschaften zu schließen
    ''' bzw um sie festzulegen.
    ''' </summary>
    Public Property PropertyStorage() As PropertyStorage
        Set(ByVal Value As PropertyStorage)
            ' Assigning a storage immediately rebuilds the property filter from its list.
            propStorage = Value
            Me.SetPropFilter()
        End Set
        Get
            Return Me.propStorage
        End Get
    End Property

    Protected Overridable Sub SetPropFilter()
        ' Clear followed by AddFrom changes the list, which sets bFilterChanged through the
        ' ListChange handler.
        Pfilter.Clear()
        Pfilter.AddFrom(Me.PropertyStorage.GetPropList)
    End Sub

    ''' <summary>
    ''' A change of order only refreshes the filter; the table is rebuilt on the next Rebind.
    ''' </summary>
    Private Sub propStorage_PropertyOrderChanged(ByVal sender As Object, _
            ByVal e As SMAP6.Document.PropertyStorage.PropertyOrderEventArgs) _
        Handles propStorage.PropertyOrderChanged
        SetPropFilter()
    End Sub

    ''' <summary>
    ''' A storage data change refreshes the filter and rebuilds at once when a source is attached.
    ''' </summary>
    Private Sub propStorage_DataChange() Handles propStorage.DataChange
        SetPropFilter()
        If Me.DataSource IsNot Nothing Then
            Rebind()
        End If
    End Sub

End Class
