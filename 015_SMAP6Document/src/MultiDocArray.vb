' Creates SMAP documents whose type follows the category id, and writes their properties back to
' file. getNew stores each new document and listens for changes to its ID. File_WriteProps lets
' each document not marked OLD write itself, and groups the OLD ones by source path. Each path is
' then read once, the rows for those documents' variants are rebuilt, and the file is written
' again. A failure on one file is reported without stopping the rest.
Imports SMAP6.Base

Public Class MultiDocArray
    Inherits DBDocArray
    Public Overrides Function getNew(ByVal id_cat As Integer) As I_SMAPDocument
        Dim doc As I_SMAPDocument
        ' Positive ids give StdDocument and zero gives DBDocument. Negative ids give UserDocument
        ' only when Settings.PFA is set. The three cases cover every integer, so doc is always
        ' assigned.
        Select Case id_cat
            Case Is > 0
                doc = New StdDocument(Properties)
            Case 0
                doc = New DBDocument(Properties)
            Case Is < 0
                If Settings.PFA Then
                    doc = New UserDocument(Properties)
                Else
                    doc = New DBDocument(Properties)
                End If
        End Select

        InnerAdd(doc)
        AddHandler doc.ID_Changed, AddressOf OnDocIDChanged
        Return doc
    End Function

    Public Sub New()
        MyBase.new()
    End Sub
    Public Sub New(ByVal online As Boolean)
        MyBase.new(online)
    End Sub
    Sub File_WriteProps()
        Dim DeletedCol As New Collection
        Dim AddedFPCol As New Collection
        Dim NewDict As DictionaryEntry
        Dim doc As I_Document
        Dim FP As String
        Dim SMI As SMAPInfo
        Dim stdDoc As StdDocument
        For Each NewDict In Me
            doc = NewDict.Value
            Select Case doc.StatusID
                Case STATUS.OLD
                    DeletedCol.Add(doc)
                    FP = CType(doc, StdDocument).SourceFP

                    ' The path is also the key, so Contains keeps a file shared by several
                    ' documents from being processed twice.
                    If Not AddedFPCol.Contains(FP) Then
                        AddedFPCol.Add(FP, FP)
                    End If
                Case Else
                    CType(doc, FileDocument).File_WriteProps()
            End Select
        Next

        For Each FP In AddedFPCol
            Try
                ' A locked file throws, and the Catch below shows the message and moves on to the
                ' next path.
                If FileServer.IsLocked(FP) Then
                    Throw New AccessDeniedException(FP)
                End If

                SMI = New SMAPInfo()
                SMI.Read(FP, True, True, False, True, False)

                For Each stdDoc In DeletedCol
                    If stdDoc.SourceFP = FP Then
                        Dim dv As New DataView(SMI.gs.gds.Props)
                        dv.RowFilter = "idVariant = " & stdDoc.VariantID
                        ' Deleting from the end keeps the indexes of rows not yet deleted stable.
                        For i = dv.Count - 1 To 0 Step -1
                            dv.Delete(i)
                        Next
                        dv.Dispose()

                        ' Row ids restart at 0 for each document and grow only when a row is
                        ' written. For example, three properties with the middle one unchanged get
                        ' ids 0 and 1.
                        Dim IdProp As Integer = 0
                        For Each pv As PropValTwin In stdDoc.Properties
                            If pv.SmapTyp = PROP_CLASS.User Or pv.SmapTyp = PROP_CLASS.Cad Or pv.SmapTyp = PROP_CLASS.Smap Then
                                Dim otherDic As Boolean = True
                                ' A property is written only when the file's pm lacks its id or
                                ' holds a different string value.
                                If Not SMI.pm.Has(pv.Id_prop) Then
                                    otherDic = False
                                ElseIf SMI.pm(pv.Id_prop).StrVal <> pv.strVal Then
                                    otherDic = False
                                End If
                                If Not otherDic Then
                                    Select Case pv.SmapTyp
                                        Case PROP_CLASS.User
                                            SMI.gs.gds.Props.AddPropsRow(IdProp, stdDoc.VariantID, pv.SmapTyp, 0, pv.Name, pv.strVal)
                                        Case PROP_CLASS.Smap
                                            SMI.gs.gds.Props.AddPropsRow(IdProp, stdDoc.VariantID, pv.SmapTyp, pv.Id_prop, "", pv.strVal)
                                        Case PROP_CLASS.Cad
                                            SMI.gs.gds.Props.AddPropsRow(IdProp, stdDoc.VariantID, pv.SmapTyp, pv.Id_prop - Utils.__CADstart(), "", pv.strVal)
                                    End Select
                                    IdProp += 1
                                End If
                            End If
                        Next 'PropVal
                    End If
                Next

                SMI.gs.Write(FP)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, LogMan.strApp)
            End Try
        Next
    End Sub

End Class 'MultiDocArray
