' Lets a user edit a part file in one modal frmMain dialog that is created in the constructor and
' reused by every Edit call until Dispose. The path-based Edit settles read-only or locked files
' by prompting the user. It then loads the file into an EditReport, registers form controls
' according to the part-type flags, shows the dialog and writes the file back only on OK. The
' DBDocument overload routes through it, adjusting the mode by document status, and then either
' synchronizes the document or rebuilds a Category kept for LastEditedCategory. AddSinglePart
' edits a temporary copy and on success moves it under a unique name into a Custom_parts folder.
Imports SMAP6.Base
Imports SMAP6.Document
Imports AlleVia.Common

Public Class PartEditorApp
    Inherits SharedLogBase
    Implements IDisposable

    Private frm As frmMain
    ''' <summary>
    ''' Shared, so each new instance overwrites the client seen by all instances.
    ''' </summary>
    Public Shared lic As Licensing.LicenseClient
    Public ReadOnly Property Form As Form
        Get
            Return frm
        End Get
    End Property
    Private m_EditMode As EDIT_MODE = EDIT_MODE.EMPTY

    ''' <summary>
    ''' Also creates the message log manager that Edit uses for all of its prompts and error
    ''' messages.
    ''' </summary>
    Public Sub New(Optional lic As Licensing.LicenseClient = Nothing)
        frm = New frmMain()
        lm = New MessageLogMan(True)
        LogMan.strApp = "PartEditor v" & Application.ProductVersion
        PartEditorApp.lic = lic
    End Sub

    ''' <summary>
    ''' Exceptions from disposing the form are swallowed; the field is cleared either way.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If frm IsNot Nothing Then
            Try
                frm.Dispose()
            Catch
            End Try
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every path disposes rp: early returns do it themselves, and all other paths reach the
    ''' Dispose after the Try, including the exception path.
    ''' </summary>
    Public Function Edit(ByVal strPath As String, Optional ByVal em As EDIT_MODE = EDIT_MODE.EDIT_ALL _
                         , Optional ByVal nVariant As Integer = 0 _
                         , Optional ByVal pt As PART_TYPE = PART_TYPE.ANY _
                         , Optional strDisplayPath As String = Nothing _
                         , Optional csCount As Integer = 1 _
                         , Optional bNewPart As Boolean = False _
                         , Optional ByVal nLengthUnit As UNIT = UNIT.MILLIMETER) As EDIT_RESULT
        Dim rp As New EditReport(lm)
        Try
            If FileServer.FileExists(strPath) Then
                strPath = FileServer.GetManagedPath(strPath, True)
                ' OkCancel Or YesNo is 1 Or 4 = 5, the RetryCancel style. For SMAP parts only
                ' Retry loops to recheck the file, and any other answer returns NO_CHANGE. For
                ' other types, OK downgrades to READ_ONLY and leaves the loop, while Cancel
                ' returns NO_CHANGE.
                Do While em > 0 AndAlso (FileServer.IsReadOnly(strPath) Or FileServer.IsLocked(strPath))
                    If pt = PART_TYPE.SMAP Then
                        Select Case lm.Log(Singleton(Of LRS).Instance("peFileReadOnly", "#<peFileReadOnly>") & vbNewLine & vbNewLine & FileServer.GetDisplayPath(strPath), MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
                            Case MsgBoxResult.Retry
                            Case Else
                                rp.Dispose()
                                Return EDIT_RESULT.NO_CHANGE
                        End Select
                    Else
                        If lm.Log(Singleton(Of LRS).Instance("peFileReadOnly", "#<peFileReadOnly>") & vbNewLine & vbNewLine & FileServer.GetDisplayPath(strPath), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then
                            em = EDIT_MODE.READ_ONLY
                        Else
                            rp.Dispose()
                            Return EDIT_RESULT.NO_CHANGE
                        End If
                        Exit Do
                    End If
                Loop


                With rp
                    ' The display path defaults to the resolved managed path; AddSinglePart passes
                    ' just the original file name here.
                    If strDisplayPath Is Nothing Then strDisplayPath = strPath
                    .strDisplayPath = FileServer.GetDisplayPath(strDisplayPath)

                    .Read(strPath, nVariant)
                    ' A part being added as new gets an empty part GUID, so it does not keep the
                    ' identity of the file it was copied from.
                    If bNewPart AndAlso Not .ss Is Nothing Then
                        .ss.SD.guidPart = [Global].EMPTY_GUID
                    End If

                    ' The length unit is set on the PipingStream type itself as well as on rp.
                    PipingStream.DefaultUnit(3) = nLengthUnit
                    .defLengthUnit = nLengthUnit

                    .SetMode(em, pt)
                    .ptype = pt
                    .ClearControls()
                    .AddEditControl(frm)
                    .AddEditControl(frm.fxgFileProps)
                    ' pt is tested as bit flags, so several control groups can be added. For
                    ' example, SMAP Or PIPING adds fxgChars, ctrEditHeader and ctrPiping besides
                    ' the form and fxgFileProps, which are always added.
                    If (pt And PART_TYPE.SMAP) = PART_TYPE.SMAP Then .AddEditControl(frm.fxgChars)
                    If (pt And PART_TYPE.SMAP) = PART_TYPE.SMAP Then .AddEditControl(frm.ctrEditHeader)
                    If (pt And PART_TYPE.FASTENER_SYSTEM) = PART_TYPE.FASTENER_SYSTEM Then .AddEditControl(frm.ctrBC)
                    If (pt And PART_TYPE.PIPING) = PART_TYPE.PIPING Then
                        .pipCSCount = csCount
                        .AddEditControl(frm.ctrPiping)
                    End If
                    If (pt And PART_TYPE.FRAME_PROFILE) = PART_TYPE.FRAME_PROFILE Then .AddEditControl(frm.ctrFrameDesign)
                End With
                ' Only OK writes the file, and the write decides the result; any other close
                ' discards the edits.
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Edit = rp.Write(strPath)
                Else
                    rp.OnRejectChanges()
                    Edit = EDIT_RESULT.NO_CHANGE
                End If
            Else
                lm.Log(Singleton(Of LRS).Instance("peFileNotExist", "#<peFileNotExist>") & vbNewLine & FileServer.GetDisplayPath(strPath), MsgBoxStyle.Critical)
                Edit = EDIT_RESULT.FAILED
            End If
        Catch ex As Exception
            Log(ex)
            Edit = EDIT_RESULT.FAILED
        End Try
        rp.Dispose()
    End Function
    ''' <summary>
    ''' Returns FAILED for a null document.
    ''' </summary>
    Public Function Edit(ByVal doc As DBDocument, Optional ByVal em As EDIT_MODE = EDIT_MODE.EDIT_ALL, Optional ByVal pt As PART_TYPE = PART_TYPE.ANY) As EDIT_RESULT
        If doc Is Nothing Then Return EDIT_RESULT.FAILED
        Try

            Dim s As STATUS = doc.StatusID
            ' Approved documents open read-only from SourceFP with their own variant; whatever
            ' that edit returns, the result is NO_CHANGE.
            If s = STATUS.APPROVED Then
                em = EDIT_MODE.READ_ONLY
                Edit(doc.SourceFP, em, doc.iVariant, pt)
                Return EDIT_RESULT.NO_CHANGE
            End If
            ' Pending documents opened with a mode above 15 are limited to EDIT_SMAP_NOCHAR.
            If em > 15 AndAlso (doc.StatusID = STATUS.PENDING Or doc.StatusID = STATUS.COLLECTION_PENDING) Then em = EDIT_MODE.EDIT_SMAP_NOCHAR
            ' The variant is not passed here, so the default variant 0 is edited, in millimetres.
            Dim er As EDIT_RESULT = Edit(doc.FilePath, em, , pt, , 1, , UNIT.MILLIMETER)
            Select Case er
                ' Results of -1 or lower return NO_CHANGE at once. Every other result becomes
                ' NEW_CAT when the document is pending or pt carries the SMAP bit.
                Case Is <= -1
                    Return EDIT_RESULT.NO_CHANGE
                Case Else
                    If doc.StatusID = STATUS.PENDING Or (pt And PART_TYPE.SMAP) <> 0 Then er = EDIT_RESULT.NEW_CAT
            End Select
            Select Case er
                Case EDIT_RESULT.VAL_CHANGE
                    Try
                        ' A failed synchronization is logged and reported as FAILED even though
                        ' the file was already written.
                        doc.Synchronize()
                        Return EDIT_RESULT.VAL_CHANGE
                    Catch ex As Exception
                        Log(ex)
                        Return EDIT_RESULT.FAILED
                    End Try
                Case EDIT_RESULT.NEW_CAT
                    Try
                        Dim bNewVer As Boolean
                        ' A fresh Category replaces the last one. If the document already belongs
                        ' to a category, that category is loaded and its defaults are deleted and
                        ' cleared before the file is re-read.
                        m_lastCat = New Category
                        m_lastCat.CheckVersion = frm.chkCheckVersion.Checked
                        If doc.ID_Cat > 0 Then
                            m_lastCat.DB_Load(doc.ID_Cat)
                            m_lastCat.DeleteDefaults()
                            m_lastCat.Defaults.Clear()
                        End If
                        bNewVer = False
                        If m_lastCat.ReadSmapInfo(doc.FilePath, bNewVer, False, True) Then
                            ' When the document's version is greater than the one just read from
                            ' the file, its stored version is reset to SmapVersion(0).
                            If doc.GUIDVer.Version.CompareTo(m_lastCat(-2).GUIDVer.Version) > 0 Then
                                DB.DBDoc.SetDocVersion(doc.ID, New SmapVersion(0))
                            End If
                            ' Entry -2 takes over the existing document ID before Synchronize, and
                            ' OnDocIDChanged is told about it.
                            If doc.ID > 0 Then
                                m_lastCat(-2).ID = doc.ID
                                m_lastCat.OnDocIDChanged(-2)
                            End If

                            m_lastCat.Synchronize()
                            Return EDIT_RESULT.NEW_CAT
                        Else
                            ' After a failed read LastEditedCategory returns Nothing.
                            m_lastCat = Nothing
                            Return EDIT_RESULT.FAILED
                        End If
                    Catch ex As Exception
                        Log(ex)
                        Return EDIT_RESULT.FAILED
                    End Try
                ' FAILED maps to NO_CHANGE here. Any result not listed leaves the Select, so the
                ' function returns EDIT_RESULT's zero value.
                Case EDIT_RESULT.NO_CHANGE, EDIT_RESULT.FAILED
                    Return EDIT_RESULT.NO_CHANGE
            End Select
        Catch ex As Exception
            Log(ex)
            Return EDIT_RESULT.FAILED
        End Try
    End Function
    ''' <summary>
    ''' On success strPath is replaced by the final location of the new file; on failure it is left
    ''' unchanged.
    ''' </summary>
    Public Function AddSinglePart(ByRef strPath As String, Optional ByVal pt As PART_TYPE = PART_TYPE.ANY, Optional ByVal csCount As Integer = 0) As Boolean
        Try
            ' Work happens on a temporary copy, made writable and, on the managed platform,
            ' stripped of its UID, so the source file is never modified.
            Dim strTemp As String = FileServer.BuildPath(FileServer.GetTempDirectory, FileServer.GetFileName(strPath))
            FileServer.Copy(strPath, strTemp, True)
            FileServer.ClearReadOnly(strTemp)
            If Settings.ManagedPlatform() Then
                ManagedFileMan.ClearUID(New UriPath(strTemp), True)
            End If
            Dim lu As Integer
            ' lu receives the unit reported by the CAD server and is passed on as the editor's
            ' length unit.
            Cad.CadServer.CADMan.CheckSelectSetFile(Cad.CheckSelectSetMode.CSM_USES_ACTIVE_LGU, lu)
            Dim er As EDIT_RESULT = Edit(strTemp _
                                         , , , pt, FileServer.GetFileName(strPath) _
                                         , csCount, True _
                                         , lu)
            Select Case er
                Case EDIT_RESULT.VAL_CHANGE, EDIT_RESULT.NEW_CAT
                    Dim strTarget As String = FileServer.BuildPath(Settings.GenFolder, "Custom_parts")
                    FileServer.CreateDirIfNotExist(strTarget)
                    ' Unmanaged targets first try the plain name and managed ones start at "_1".
                    ' For example, with part.x and part_1.x present, unmanaged goes part.x,
                    ' part_1.x, then part_2.x; managed rechecks part_1.x once, because i starts at
                    ' 1, and also ends at part_2.x.
                    strPath = FileServer.BuildPath(strTarget, FileServer.GetFileName(strTemp))
                    If Settings.ManagedPlatform Then
                        strPath = FileServer.BuildPath(strTarget,
                                                       FileServer.GetFileNameWithoutExtension(strTemp) & "_1." &
                                                       FileServer.GetExtensionName(strTemp))
                    End If
                    Dim i As Integer = 1
                    Do While FileServer.FileExists(strPath)
                        strPath = FileServer.BuildPath(strTarget,
                                                       FileServer.GetFileNameWithoutExtension(strTemp) & "_" & i.ToString & "." &
                                                       FileServer.GetExtensionName(strTemp))
                        i += 1
                    Loop
                    FileServer.Move(strTemp, strPath)
                    Return True
                Case Else
                    ' Any other result discards the temporary copy.
                    FileServer.DeleteFile(strTemp, True)
                    Return False
            End Select
        Catch ex As Exception
            Log(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only the NEW_CAT branch of the DBDocument overload sets this field.
    ''' </summary>
    Private m_lastCat As Category
    Public ReadOnly Property EditMode() As EDIT_MODE
        Get
            Return m_EditMode
        End Get
    End Property
    Public ReadOnly Property LastEditedCategory As Category
        Get
            Return m_lastCat
        End Get
    End Property
End Class
