' Keeps per-variant CAD variables, thread descriptions, DAS entries with their dynamics, and
' project properties in a GenStreamSet, and pushes them into a CAD client or property manager.
' Streams up to version 5.6 load into a GenStreamSet55, and Convert copies them into the current
' shape, remapping property file ids; later versions load directly. ProcessCAD and ProcessSmapInfo
' route rows through SetVar, SetThread and SetProp. AddPropsTo and SetPropsFrom copy properties
' between a PropMan and the Props table. The count properties assume every variant has the same
' number of rows.
Imports AlleVia.Common
Imports SMAP6.Base
Imports SMAP6.Base.Cad
Imports SMAP6.Base.Utils
Imports SMAP6.Base.Global

Public Class GenStream
    Inherits SMAP6.Document.StreamBase

    Public gds As GenStreamSet

    Public Sub New()
        gds = New GenStreamSet()
    End Sub

    ''' <summary>
    ''' Wraps a data set supplied by the caller, so edits made through this stream appear in the
    ''' caller's object too.
    ''' </summary>
    Public Sub New(ByRef gds As GenStreamSet)
        Me.gds = gds
    End Sub

    Public Overrides Property ds() As System.Data.DataSet
        Get
            Return gds
        End Get
        Set(ByVal value As System.Data.DataSet)
            gds = value
        End Set
    End Property

    Public Overrides ReadOnly Property strStreamName() As String
        Get
            Return "GENSTREAM"
        End Get
    End Property

    ''' <summary>
    ''' Version 5.0 and older use GenStreamVer50; above 5.0 up to 5.6 use GenStreamVer55, the same
    ''' old layout with another character set; later versions use GenStreamVer60.
    ''' </summary>
    Protected Overrides ReadOnly Property svi() As StreamVersionInfo
        Get
            If StreamVersion.CompareTo(New Version(5, 0)) <= 0 Then
                Return New GenStreamVer50()
            ElseIf StreamVersion.CompareTo(New Version(5, 6)) <= 0 Then
                Return New GenStreamVer55()
            Else
                Return New GenStreamVer60()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reader for old streams: field i holds the old-layout data set, and Convert builds the
    ''' current GenStreamSet from it.
    ''' </summary>
    Public Class GenStreamVer50
        Inherits SMAP6.Document.StreamVersionInfo

        Protected i As GenStreamSet55 = New GenStreamSet55()

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(5, 0)
            End Get
        End Property

        Public Overrides Property ds() As System.Data.DataSet
            Get
                Return i
            End Get
            Set(ByVal value As System.Data.DataSet)
                i = value
            End Set
        End Property

        ''' <summary>
        ''' Copies the DAS, Dynamics, Threads and Vars tables as they are. Only Props changes:
        ''' OldFileToNew splits the old combined file id into a property class and a file index, and
        ''' the row is added with its other columns kept.
        ''' </summary>
        Public Overrides Function Convert() As System.Data.DataSet
            Dim gdsNew As GenStreamSet = New GenStreamSet()

            'Copy tables w/o changes
            CopyDataTable(i.DAS, gdsNew.DAS)
            CopyDataTable(i.Dynamics, gdsNew.Dynamics)
            CopyDataTable(i.Threads, gdsNew.Threads)
            CopyDataTable(i.Vars, gdsNew.Vars)

            'Copy PROPS with recalc of idFile
            For Each drProp As GenStreamSet55.PropsRow In i.Props
                Dim nCls As PROP_CLASS, iFile As Integer
                OldFileToNew(CType(drProp.nFileID, OLD_FILE_ID), nCls, iFile)
                gdsNew.Props.AddPropsRow(drProp.idProp, drProp.idVariant, nCls, iFile, drProp.strName, drProp.strValue)
            Next drProp

            ' Marks the converted rows unchanged so they are not taken for new edits.
            gdsNew.AcceptChanges()

            Return gdsNew
        End Function

        ''' <summary>
        ''' The 5.0 layout reports aRus; GenStreamVer55 overrides only the version and this
        ''' character set, and reuses the conversion.
        ''' </summary>
        Public Overrides ReadOnly Property cs() As CHAR_SET
            Get
                Return CHAR_SET.aRus
            End Get
        End Property
    End Class

    Public Class GenStreamVer55
        Inherits GenStreamVer50

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(5, 5)
            End Get
        End Property

        Public Overrides ReadOnly Property cs() As CHAR_SET
            Get
                Return CHAR_SET.aUNIC
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Current format loads straight into a GenStreamSet, so Convert returns it without copying.
    ''' </summary>
    Public Class GenStreamVer60
        Inherits GenStreamVer55

        Protected m_ds As New GenStreamSet()

        Public Overrides ReadOnly Property ver() As System.Version
            Get
                Return New Version(6, 0)
            End Get
        End Property

        Public Overrides Property ds() As DataSet
            Get
                Return m_ds
            End Get
            Set(ByVal Value As DataSet)
                m_ds = CType(Value, GenStreamSet)
            End Set
        End Property

        Public Overrides Function Convert() As System.Data.DataSet
            Return m_ds
        End Function
    End Class

#Region "Manage GenStream"

    ''' <summary>
    ''' Applies one variant to the CAD client. Variables are edited with computation delayed, then
    ''' applied in one g_UpdateVariables call before the delay is lifted. Thread descriptions are
    ''' set next, then DAS entries are added with their dynamics. Nothing happens when cm is
    ''' Nothing. Vars and Threads are filtered by variant, but DAS rows are added for every variant.
    ''' The row filters stay on the tables' DefaultView afterwards.
    ''' </summary>
    Public Shared Sub ProcessCAD(ByVal gss As GenStreamSet, ByVal idVariant As Integer, ByVal cm As CADClient)
        With gss
            If cm IsNot Nothing Then
                cm.SetDelayCompute(True)
                .Vars.DefaultView.RowFilter = "idVariant=" & idVariant
                For Each drv As DataRowView In .Vars.DefaultView
                    With CType(drv.Row, GenStreamSet.VarsRow)
                        SetVar(.strVariable, .nValue, .strUnit, cm)
                    End With
                Next
                cm.g_UpdateVariables(Nothing)
                cm.SetDelayCompute(False)
            End If

            If cm IsNot Nothing Then
                .Threads.DefaultView.RowFilter = "idVariant=" & idVariant
                For Each drv As DataRowView In .Threads.DefaultView
                    With CType(drv.Row, GenStreamSet.ThreadsRow)
                        SetThread(.strFeature, .strValue, cm)
                    End With
                Next
            End If

            If cm IsNot Nothing AndAlso cm IsNot Nothing Then
                For Each drDAS As GenStreamSet.DASRow In gss.DAS
                    'Add the DAS to the Drawing 
                    cm.g_AddVarDAS(drDAS.strVariable, drDAS.strName, Nothing)
                    'Now add the Dynamic info for the DAS
                    gss.Dynamics.DefaultView.RowFilter = "idDAS=" & drDAS.idDAS
                    ' Dynamics are matched to their DAS through idDAS, and the shared DefaultView
                    ' is refiltered for each DAS.
                    For Each drv As DataRowView In gss.Dynamics.DefaultView
                        With CType(drv.Row, GenStreamSet.DynamicsRow)
                            cm.g_AddVarDynamic(drDAS.strVariable, drDAS.strName, .strName, .strValue, Nothing)
                        End With
                    Next
                Next
            End If

        End With
    End Sub

    ''' <summary>
    ''' Add props to project
    ''' </summary>
    Public Shared Sub ProcessSmapInfo(ByVal gss As GenStreamSet, ByVal idVariant As Integer, ByVal si As SMAPInfo)
        ' Passes only rows of the requested variant to SetProp, and does nothing without an
        ' SMAPInfo.
        With gss
            'SMAP props processing
            If si IsNot Nothing Then
                .Props.DefaultView.RowFilter = "idVariant=" & idVariant
                For Each drv As DataRowView In .Props.DefaultView
                    With CType(drv.Row, GenStreamSet.PropsRow)
                        SetProp(.nClass, .nFileID, .strName, .strValue, si.pm)
                    End With
                Next
            End If
        End With
    End Sub

    ' DAS processing
    Public Shared Sub SetVar(ByVal strName As String, ByVal nValue As Double, ByVal strUnit As String, ByVal cm As CADClient)
        ' Plus and minus signs are removed from the unit text before the edit, so "+mm" is sent as
        ' "mm".
        If cm Is Nothing Then Exit Sub
        cm.g_VariableEdit(strName, nValue, strUnit.Replace("-", "").Replace("+", ""), Nothing)
    End Sub

    Public Shared Sub SetThread(ByVal strName As String, ByVal strDescription As String, ByVal cm As CADClient)
        If cm Is Nothing Then Exit Sub
        cm.g_SetThreadDesc(strName, strDescription, Nothing)
    End Sub


    ' add PROP-s to project
    Public Shared Sub SetProp(ByVal nClass As PROP_CLASS, ByVal id As Integer, _
                              ByVal strName As String, ByVal strValue As String, _
                              ByVal pm As PropMan)
        ' Custom properties are set by name. File properties go through pm.File only for classes
        ' the manager supports and positive ids, so rows with id 0 or less are skipped.
        If pm Is Nothing Then Exit Sub
        Select Case nClass
            Case PROP_CLASS.CUSTOM
                pm.Custom(strName) = strValue
            Case Else
                If pm.IsClassSupported(nClass) AndAlso id > 0 _
                Then
                    pm.File(nClass, id) = strValue
                End If
        End Select

    End Sub

#End Region

#Region "Utils"

    ''' <summary>
    ''' Counts variants as the number of Vars rows with the first row's variable name; two variants
    ''' defining the same variables give 2. An empty Vars table makes Rows(0) throw, which ToString
    ''' catches.
    ''' </summary>
    Public ReadOnly Property nPartCount() As Integer
        Get
            With gds.Vars
                .DefaultView.RowFilter = "strVariable = '" & .Rows(0).Item("strVariable") & "'"
                Return .DefaultView.Count
            End With
        End Get
    End Property

    Public ReadOnly Property nVarCount() As Integer
        Get
            ' Integer division gives the count per variant; 10 rows over 2 parts gives 5.
            Return gds.Vars.Rows.Count \ nPartCount
        End Get
    End Property

    Public ReadOnly Property nThreadCount() As Integer
        Get
            Return gds.Threads.Rows.Count \ nPartCount
        End Get
    End Property

    Public ReadOnly Property nPropCount() As Integer
        Get
            Return gds.Props.Rows.Count \ nPartCount
        End Get
    End Property


    ''' <summary>
    ''' Produces text such as "; #2x5@1$4": parts, then variables, threads and props per part.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try
            Return MyBase.ToString + "; #" + nPartCount.ToString + _
                    "x" + nVarCount.ToString + "@" + nThreadCount.ToString + _
                    "$" + nPropCount.ToString
        Catch ex As Exception
            Return MyBase.ToString
        End Try
    End Function

#End Region

#Region "Props utils"

    ''' <summary>
    ''' Adds the variant's properties to pm and skips blank values. STD_FILE and CAD_FILE rows are
    ''' created by file id, CUSTOM rows only when they have a name, and other classes are ignored.
    ''' </summary>
    Public Sub AddPropsTo(ByVal pm As PropMan, ByVal idVariant As Integer)
        Dim dv As DataView = New DataView(gds.Props)
        dv.RowFilter = "idVariant=" & idVariant

        For Each drv As DataRowView In dv
            With CType(drv.Row, GenStreamSet.PropsRow)
                If Len(Trim(.strValue)) > 0 Then
                    Select Case .nClass
                        Case PROP_CLASS.STD_FILE
                            pm.NewStd(.nFileID, .strValue)
                        Case PROP_CLASS.CAD_FILE
                            pm.NewCad(.nFileID, .strValue)
                        Case PROP_CLASS.CUSTOM
                            If Len(Trim(.strName)) > 0 Then
                                pm.NewCustom(.strName, .strValue)
                            End If
                    End Select
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Replaces the variant's Props rows with the properties currently in pm.
    ''' </summary>
    Public Sub SetPropsFrom(ByVal pm As PropMan, ByVal idVariant As Integer)
        Dim dv As New DataView(gds.Props)
        Dim nSave As Integer
        dv.RowFilter = "idVariant = " & idVariant
        ' Deletes from the end, because a deleted row leaves the filtered view and shifts later
        ' indexes down.
        For iDv As Integer = dv.Count - 1 To 0 Step -1
            dv.Delete(iDv)
        Next
        dv.Dispose()
        nSave = 0
        ' Writes only custom, CAD file and standard file properties, renumbering idProp from 0 in
        ' pm's order. Custom rows keep their name with id 0, and standard rows keep Id_prop. CAD
        ' rows store Id_prop minus __CADstart, so Id_prop = __CADstart + 5 is saved as 5.
        For Each p As PropValTwin In pm
            Select Case p.SmapTyp
                Case PROP_CLASS.CUSTOM, PROP_CLASS.CAD_FILE, PROP_CLASS.STD_FILE
                    Select Case p.SmapTyp
                        Case PROP_CLASS.CUSTOM
                            gds.Props.AddPropsRow(nSave, idVariant, p.SmapTyp, 0, p.Name, p.strVal)
                        Case PROP_CLASS.STD_FILE
                            gds.Props.AddPropsRow(nSave, idVariant, p.SmapTyp, p.Id_prop, "", p.strVal)
                        Case PROP_CLASS.CAD_FILE
                            gds.Props.AddPropsRow(nSave, idVariant, p.SmapTyp, p.Id_prop - __CADstart, "", p.strVal)
                    End Select
                    nSave += 1
            End Select
        Next

    End Sub
#End Region

End Class
