Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports SMAP6.PartFinderLib

''' <summary>
''' While alive, runs the action given for a form's class once the form shows (the editor and the
''' dialogs of its menu are modal); message boxes are recorded and closed (Dialogs). A failing
''' action, or a form still open after 20 s, cancels the forms; Check then throws.
''' </summary>
Public Class Driver
    Implements IDisposable
    ''' <summary>
    ''' Actions are keyed by the form's class name (GetType().Name). Act on a name already present
    ''' replaces its action, as the PartFinder test does for frmMain.
    ''' </summary>
    ReadOnly acts As New Dictionary(Of String, Action(Of Form))
    ''' <summary>
    ''' Each form instance is acted on once. HashSet.Add returns False on every later tick for the
    ''' same form.
    ''' </summary>
    ReadOnly seen As New HashSet(Of Form)
    ''' <summary>
    ''' The 20 s limit counts from the Driver's creation for all forms together, not from each
    ''' form's showing.
    ''' </summary>
    ReadOnly started As Date = Now
    ''' <summary>
    ''' Holds class names in the order their forms were first met, which the PartFinder test
    ''' compares.
    ''' </summary>
    Public ReadOnly Shown As New List(Of String)
    ''' <summary>
    ''' Has its own 150 ms timer that closes message boxes and answers file dialogs queued with
    ''' Expect.
    ''' </summary>
    Public ReadOnly Boxes As New Dialogs()
    ''' <summary>
    ''' Only the first failure or timeout is kept. Later ones still cancel their forms.
    ''' </summary>
    Private failure As Exception
    WithEvents Clock As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Takes pairs of a class name and an Action(Of Form). DirectCast needs that exact delegate
    ''' type, so callers pass lambdas or AddressOf through CType.
    ''' </summary>
    Public Sub New(ParamArray pairs() As Object)
        For i = 0 To pairs.Length - 1 Step 2
            Act(CStr(pairs(i)), DirectCast(pairs(i + 1), Action(Of Form)))
        Next
        Clock.Start()
    End Sub

    Public Sub Act(formClass As String, action As Action(Of Form))
        acts(formClass) = action
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
            ' Once past 20 s, every visible form is cancelled on each tick. Setting DialogResult
            ' closes a modal form, so a stuck test returns instead of hanging.
            If (Now - started).TotalSeconds > 20 Then
                If failure Is Nothing Then failure = New TimeoutException(f.GetType().Name & " stayed open")
                f.DialogResult = DialogResult.Cancel
            ElseIf acts.ContainsKey(f.GetType().Name) AndAlso seen.Add(f) Then
                Shown.Add(f.GetType().Name)
                ' Posted, as a timer's ticks wait for its handler: the dialogs the action opens are met too.
                f.BeginInvoke(New Action(Of Form, Action(Of Form))(AddressOf Run), f, acts(f.GetType().Name))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A throwing action records the failure and cancels its form, so the modal call returns and
    ''' Check can report it.
    ''' </summary>
    Private Sub Run(f As Form, action As Action(Of Form))
        Try
            action(f)
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
            f.DialogResult = DialogResult.Cancel
        End Try
    End Sub

    Public Sub Check()
        ' Message-box texts are joined with " | " into the message, and the recorded failure
        ' becomes the inner exception.
        If failure IsNot Nothing Then Throw New Exception(String.Join(" | ", Boxes.Messages), failure)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
        ' Stops both timers, its own and the one in Dialogs, so nothing acts on forms after the
        ' test.
        Boxes.Dispose()
    End Sub
End Class

''' <summary>
''' The tests share process-wide state: the Settings folders, the database connection,
''' SharedLogBase.lm and files beside the program.
''' </summary>
<TestFixture, NonParallelizable>
Public Class EditorTests
    Private dir As String
    ''' <summary>
    ''' These files are only written when missing. ownMerk and ownPiping record what Install
    ''' created, so Remove deletes only that.
    ''' </summary>
    Private ReadOnly merk As String = Path.Combine(Application.StartupPath, "merklng.xml")
    Private ReadOnly piping As String = Path.Combine(Application.StartupPath, "PipingTemplate.xml")
    Private ownMerk, ownPiping As Boolean

    <OneTimeSetUp>
    Public Sub Install()
        dir = FormDriver.NewFolder()
        If Not File.Exists(merk) Then
            ownMerk = True
            ' The same predefined characteristics as the 015 tests install there.
            File.WriteAllText(merk, "<MerkLng>" &
                "<prp><id_prop>7</id_prop><aGUID>aa11</aGUID><shortcut>DIN</shortcut><smap_type>10</smap_type><unitclass>7</unitclass></prp>" &
                "<prp><id_prop>8</id_prop><aGUID>bb22</aGUID><shortcut>#</shortcut><smap_type>20</smap_type><unitclass>5</unitclass></prp>" &
                "<lng><id_prop>7</id_prop><id_lang>2</id_lang><name>Length</name></lng>" &
                "<lng><id_prop>7</id_prop><id_lang>1</id_lang><name>Länge</name></lng>" &
                "<lng><id_prop>8</id_prop><id_lang>2</id_lang><name>Angle</name></lng></MerkLng>")
        End If
        ' The piping template that 006 ships beside every program, beside the runner (the program here).
        Dim shipped = Path.Combine(Path.GetDirectoryName(GetType(EditorTests).Assembly.Location), "PipingTemplate.xml")
        ' The template is copied only when none is beside the program and the runner's folder has
        ' one.
        ownPiping = Not File.Exists(piping) AndAlso File.Exists(shipped)
        If ownPiping Then File.Copy(shipped, piping)
        ' Standard and generated folders point into the temporary folder, so parts, categories and
        ' custom parts stay out of real settings.
        Settings.StandardFolder = Path.Combine(dir, "std")
        Settings.GenFolder = Path.Combine(dir, "gen")
        Directory.CreateDirectory(Path.Combine(Settings.StandardFolder, "VisNav"))
        ' An 8x8 PNG at VisNavHelper.ImageTemplatePath, inside the VisNav folder just created.
        Using b As New Drawing.Bitmap(8, 8)
            b.Save(VisNavHelper.ImageTemplatePath, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The database file smap.db is created in the same temporary folder.
        DBCreator.ConnectDB(dir, "smap.db", "", "", Nothing, Settings.eTargetPlatform.Standard, False)
    End Sub

    <OneTimeTearDown>
    Public Sub Remove()
        If ownMerk Then File.Delete(merk)
        If ownPiping Then File.Delete(piping)
    End Sub

    ''' <summary>A part file (an empty compound file) with a SMAP stream: one part with the characteristic Thread M12; with bPiping one pair of connection points.</summary>
    Private Function NewPart(Optional bPiping As Boolean = False) As String
        ' Six random hex characters keep the parts made within one fixture apart.
        Dim f As String = Path.Combine(dir, "part_" & Guid.NewGuid.ToString("N").Substring(0, 6) & ".par")
        ' The empty compound file is made with OpenMcdf, as ScrewFamily does, before the SMAP
        ' stream is written into it.
        OpenMcdf.RootStorage.Create(f, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.None).Dispose()
        Dim si As New SMAPInfo(SMAPInfo.STREAM_TYPE.SINGLESTREAM)
        si.stream.SH.strPartVersion = "1.00"
        si.stream.SH.dtPartDate = #3/4/2020#
        si.ids.LangInfo.AddLangInfoRow(Language.English, "Standard\Screws", "DIN 933")
        si.ids.PartInfo.AddPartInfoRow(0, 3, "0123456789abcdef0123456789abcdef")
        si.ids.PartLangInfo.AddPartLangInfoRow(0, Language.English, "Screw M12", "m12.par", "")
        si.pm.pds.Type.AddTypeRow(0, UNIT_CLASS.PLAIN_STRING, 0, "", "", "fedcba9876543210fedcba9876543210", 0, 1, 0, "")
        si.pm.pds.Lang.AddLangRow(0, Language.English, "Thread")
        ' The value "M12" of characteristic 0 for part 0 is the one the tests change to "M16".
        si.pm.pds.Part.AddPartRow(0, 0, 0, "M12", VAL_FORMAT.str, False)
        si.Write(f, False, True)
        ' With bPiping, one pair of connection points, INPUT_POINT_1 and OUTPUT_POINT_1, is
        ' written as a second stream of the same file.
        If bPiping Then
            Dim pip As New PipingStream
            For i = 0 To 1
                pip.pps.CS.AddCSRow(i, If(i = 0, "INPUT", "OUTPUT") & "_POINT_1")
                pip.pps.Var.AddVarRow(0, i, "IO", "", i + 1, 1)
            Next
            pip.Write(f)
        End If
        Return f
    End Function

    ''' <summary>Edits the part in the editor as the PartFinder window calls it; act works the shown editor and closes it.</summary>
    Private Function Edit(file As String, em As EDIT_MODE, act As Action(Of Form), ParamArray dialogs() As Object) As EDIT_RESULT
        ' app.Edit blocks while the modal editor shows. The Driver's timer runs act there and any
        ' extra dialog actions given in dialogs. Check runs after the call returns, and Using
        ' disposes both objects even when it throws.
        Using app As New PartEditorApp(), d As New Driver(dialogs)
            d.Act("frmMain", act)
            Dim r = app.Edit(file, em)
            d.Check()
            Return r
        End Using
    End Function

    ''' <summary>
    ''' Finds a handler by name among public and private instance methods and calls it with the
    ''' given arguments. The name must match a single method.
    ''' </summary>
    Private Shared Function Fire(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    ''' <summary>Types a value into a cell of a grid as the user does (the grid's AfterEdit follows).</summary>
    Private Shared Sub Type(grid As C1FlexGrid, row As Integer, col As String, value As Object, afterEdit As String)
        ' The grid's current row is set first, so the handler sees the edited row as current.
        grid.Row = row
        grid.Rows(row)(col) = value
        ' Writing the cell in code raises no AfterEdit, so the named handler is called by hand
        ' with the row and the column's index.
        Fire(grid, afterEdit, grid, New RowColEventArgs(row, grid.Cols(col).Index))
    End Sub

    Private Shared Function Read(file As String) As SMAPInfo
        Dim si As New SMAPInfo
        si.Read(file, False, False, True)
        Return si
    End Function

    ''' <summary>
    ''' Setting DialogResult closes the modal form with OK.
    ''' </summary>
    Private Shared Sub Ok(frm As Form)
        frm.DialogResult = DialogResult.OK
    End Sub

    <Test>
    Public Sub ChangedValueIsWrittenOnOkAndCancelKeepsTheFile()
        Dim f = NewPart()
        ' Row 1 is the first characteristic row. Row 0 holds the column captions.
        Dim edit = Sub(frm As Form) Type(FormDriver.Member(frm, "fxgChars"), 1, "strValueVariable", "M16", "fxgEditCharacteristics_AfterEdit")
        ' The value is changed and then cancelled: the result is NO_CHANGE and the file keeps
        ' "M12".
        Assert.That(Me.Edit(f, EDIT_MODE.EDIT_SMAP_NOCHAR, Sub(frm)
                                                               edit(frm)
                                                               frm.DialogResult = DialogResult.Cancel
                                                           End Sub), [Is].EqualTo(EDIT_RESULT.NO_CHANGE))
        Assert.That(Read(f).pm.pds.Part(0).strVal, [Is].EqualTo("M12"))
        ' The same change with OK gives VAL_CHANGE, and "M16" is read back from the file.
        Assert.That(Me.Edit(f, EDIT_MODE.EDIT_SMAP_NOCHAR, Sub(frm)
                                                               edit(frm)
                                                               Ok(frm)
                                                           End Sub), [Is].EqualTo(EDIT_RESULT.VAL_CHANGE))
        Assert.That(Read(f).pm.pds.Part(0).strVal, [Is].EqualTo("M16"))
    End Sub

    <Test>
    Public Sub FilePropertyGridShowsTheCaptionsOfItsVisibleColumns()
        Dim captions As String() = Nothing
        Edit(NewPart(), EDIT_MODE.EDIT_ALL, Sub(frm)
                                                Dim g As C1FlexGrid = FormDriver.Member(frm, "fxgFileProps")
                                                ' Only visible columns count. Hidden ones such as
                                                ' the name key column are left out.
                                                captions = g.Cols.Cast(Of Column).Where(Function(c) c.Visible).Select(Function(c) c.Caption).ToArray()
                                                frm.DialogResult = DialogResult.Cancel
                                            End Sub)
        Assert.That(captions, [Is].EqualTo({"Name", "Value"}))
    End Sub

    <Test>
    Public Sub CustomPropertyIsAddedAndDeletedAndNoReservedName()
        Dim f = NewPart()
        Dim refused As String = Nothing
        Assert.That(Edit(f, EDIT_MODE.EDIT_FILEPROPS, Sub(frm)
                                                          Dim g As C1FlexGrid = FormDriver.Member(frm, "fxgFileProps")
                                                          FormDriver.Handler(frm, "xAddCustom")
                                                          ' "Organizer" is typed first. The cell read back
                                                          ' afterwards must be empty, showing the name was
                                                          ' refused.
                                                          Type(g, g.Rows.Count - 1, "strName", "Organizer", "fxgEditFileProps_AfterEdit")
                                                          refused = CStr(g.Rows(g.Rows.Count - 1)("strName"))
                                                          Type(g, g.Rows.Count - 1, "strName", "Supplier", "fxgEditFileProps_AfterEdit")
                                                          Type(g, g.Rows.Count - 1, "strValue", "ACME", "fxgEditFileProps_AfterEdit")
                                                          ' A second row is added, named, then deleted with
                                                          ' xDelCustom, so "Obsolete" must never reach the
                                                          ' file.
                                                          FormDriver.Handler(frm, "xAddCustom")
                                                          Type(g, g.Rows.Count - 1, "strName", "Obsolete", "fxgEditFileProps_AfterEdit")
                                                          FormDriver.Handler(frm, "xDelCustom")
                                                          Ok(frm)
                                                      End Sub), [Is].EqualTo(EDIT_RESULT.VAL_CHANGE))
        Assert.That(refused, [Is].Empty)
        Dim pm As New InfoPropMan
        pm.ReadFile(f)
        Assert.That(pm.Custom("Supplier"), [Is].EqualTo("ACME"))
        ' Custom throws ArgumentException for a name the file does not hold, which here means both
        ' the deleted and the refused name.
        Assert.Throws(Of ArgumentException)(Sub() pm.Custom("Obsolete").ToString())
        Assert.Throws(Of ArgumentException)(Sub() pm.Custom("Organizer").ToString())
    End Sub

    <Test>
    Public Sub CharacteristicIsAdded()
        Dim f = NewPart()
        Assert.That(Edit(f, EDIT_MODE.EDIT_ALL, Sub(frm)
                                                    Dim g As C1FlexGrid = FormDriver.Member(frm, "fxgChars")
                                                    FormDriver.Handler(frm, "xAddChar")
                                                    ' Ends any cell editing still open after xAddChar
                                                    ' before values are typed into the new last row.
                                                    g.FinishEditing(True)
                                                    Type(g, g.Rows.Count - 1, "strName", "Pitch", "fxgEditCharacteristics_AfterEdit")
                                                    Type(g, g.Rows.Count - 1, "strUnit", "mm", "fxgEditCharacteristics_AfterEdit")
                                                    Ok(frm)
                                                End Sub), [Is].EqualTo(EDIT_RESULT.NEW_CAT))
        Dim pm = Read(f).pm
        ' Two characteristics, Thread and the new one. Index 1 is the added Pitch.
        Assert.That(pm.nPropSum, [Is].EqualTo(2))
        Assert.That(pm.strName(Language.English, 1), [Is].EqualTo("Pitch"))
    End Sub

    <Test>
    Public Sub NewUserCategoryGivesNewCat()
        Dim f = NewPart()
        Assert.That(Edit(f, EDIT_MODE.EDIT_SMAP_NOCHAR, Sub(frm)
                                                            ' xSelectCat opens frmCategory modally. The driver
                                                            ' posts that form's action while the menu call
                                                            ' waits.
                                                            FormDriver.Handler(frm, "xSelectCat")
                                                            Ok(frm)
                                                        End Sub,
                         "frmCategory", CType(Sub(c As Form)
                                                  Dim tv As TreeView = FormDriver.Member(c, "tvwCat")
                                                  ' cmdNew adds a node. Its specification is typed
                                                  ' before the label edit names it "Bolts", then OK
                                                  ' confirms.
                                                  Fire(c, "cmdNew_Click", Nothing, Nothing)
                                                  CType(FormDriver.Member(c, "txtSpecification"), TextBox).Text = "Hex bolts"
                                                  Fire(c, "tvwCat_AfterLabelEdit", tv, New NodeLabelEditEventArgs(tv.SelectedNode, "Bolts"))
                                                  Fire(c, "btnOK_Click", Nothing, EventArgs.Empty)
                                              End Sub, Action(Of Form))), [Is].EqualTo(EDIT_RESULT.NEW_CAT))
        ' The new category lands under the part's own path "Standard\Screws".
        Assert.That(Read(f).ids.LangInfo(0).strCatPath, [Is].EqualTo("Standard\Screws\Bolts"))
        Assert.That(Read(f).ids.LangInfo(0).strCatSpec, [Is].EqualTo("Hex bolts"), "the renamed user category keeps its specification")
    End Sub

    ''' <summary>The check on OK silences the shared log only while it assigns GUIDs.</summary>
    <Test>
    Public Sub SharedLogIsGivenBackAfterOk()
        ' AddressOf needs CType here, because the Driver's ParamArray takes Object.
        Using app As New PartEditorApp(), d As New Driver("frmMain", CType(AddressOf Ok, Action(Of Form)))
            ' The log manager in place before editing must be the same instance after OK.
            Dim lmApp = SharedLogBase.lm
            app.Edit(NewPart(), EDIT_MODE.EDIT_SMAP_NOCHAR)
            d.Check()
            Assert.That(SharedLogBase.lm, [Is].SameAs(lmApp))
        End Using
    End Sub

    <Test>
    Public Sub BoltClassAndPartTypeAreSet()
        Dim f = NewPart()
        Assert.That(Edit(f, EDIT_MODE.EDIT_ALL, Sub(frm)
                                                    ' The BC tab is selected first, as a user would,
                                                    ' before its control's box is checked.
                                                    CType(FormDriver.Member(frm, "tabMain"), TabControl).SelectedTab = FormDriver.Member(frm, "tabBC")
                                                    Dim bc = FormDriver.Member(frm, "ctrBC")
                                                    CType(FormDriver.Member(bc, "chkBC"), CheckBox).Checked = True
                                                    Fire(bc, "btnShowHelp_Click", Nothing, EventArgs.Empty)
                                                    ' The help window is the main form's frmHelp field
                                                    ' and must be shown with a picture.
                                                    Dim help As Form = FormDriver.Member(frm, "frmHelp")
                                                    Assert.That(help.Visible AndAlso CType(help.Controls(0), PictureBox).Image IsNot Nothing, [Is].True, "help picture")
                                                    CType(FormDriver.Member(bc, "cmbPT1"), ComboBox).SelectedIndex = 2
                                                    Type(FormDriver.Member(bc, "fxgBC"), 1, "strValue", "40", "fxgEditBC_AfterEdit")
                                                    Ok(frm)
                                                End Sub), [Is].EqualTo(EDIT_RESULT.NEW_CAT))
        Dim bcBack As New BCStream
        bcBack.Read(f)
        Assert.That(bcBack.bcClass, [Is].EqualTo(BCStream.BC_CLASS.BOLT))
        Dim pm As New InfoPropMan
        pm.ReadFile(f)
        Assert.That(pm.Custom("PartType"), [Is].EqualTo("11.3.1.1"))
    End Sub

    ''' <summary>A fastener system without BC, and a piping part without piping, gets it on opening, also after a part of its kind left the box checked.</summary>
    <Test>
    Public Sub PartGetsItsBCOrPipingAfterAnotherLeftTheBoxChecked()
        ' One kept part per type: a fastener system and a piping part.
        Dim files As New Dictionary(Of PART_TYPE, String)
        For Each pt In {PART_TYPE.FASTENER_SYSTEM, PART_TYPE.PIPING}
            files(pt) = NewPart()
            Using app As New PartEditorApp()
                ' Within one PartEditorApp, a throwaway part is opened with the type and cancelled
                ' first, then the kept part is opened and confirmed with OK.
                For Each file_act In {Tuple.Create(NewPart(), CType(Sub(frm As Form) frm.DialogResult = DialogResult.Cancel, Action(Of Form))), Tuple.Create(files(pt), CType(AddressOf Ok, Action(Of Form)))}
                    ' A new Driver for each edit restarts the 20 s limit and the set of forms
                    ' already met.
                    Using d As New Driver("frmMain", file_act.Item2)
                        app.Edit(file_act.Item1, EDIT_MODE.EDIT_ALL, 0, pt)
                        d.Check()
                    End Using
                Next
            End Using
        Next
        Dim bcBack As New BCStream, pip As New PipingStream
        bcBack.Read(files(PART_TYPE.FASTENER_SYSTEM))
        pip.Read(files(PART_TYPE.PIPING))
        Assert.That(bcBack.bcClass, [Is].EqualTo(BCStream.BC_CLASS.BOLT))
        ' The piping part gets the default pair of connection points.
        Assert.That(pip.pps.CS.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("strName"))), [Is].EqualTo({"INPUT_POINT_1", "OUTPUT_POINT_1"}))
    End Sub

    <Test>
    Public Sub PipingPairIsAdded()
        Dim f = NewPart(True)
        Assert.That(Edit(f, EDIT_MODE.EDIT_ALL, Sub(frm)
                                                    CType(FormDriver.Member(frm, "tabMain"), TabControl).SelectedTab = FormDriver.Member(frm, "tabPiping")
                                                    ' Raising the count from 1 to 2 appends the pair
                                                    ' with suffix _2 after the existing pair.
                                                    CType(FormDriver.Member(FormDriver.Member(frm, "ctrPiping"), "nudCSCount"), NumericUpDown).Value = 2
                                                    Ok(frm)
                                                End Sub), [Is].EqualTo(EDIT_RESULT.NEW_CAT))
        Dim pip As New PipingStream
        pip.Read(f)
        Assert.That(pip.pps.CS.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("strName"))),
                    [Is].EqualTo({"INPUT_POINT_1", "OUTPUT_POINT_1", "INPUT_POINT_2", "OUTPUT_POINT_2"}))
    End Sub

    <Test>
    Public Sub PipingIsAddedToAPartWithoutIt()
        Dim f = NewPart()
        Assert.That(Edit(f, EDIT_MODE.EDIT_ALL, Sub(frm)
                                                    CType(FormDriver.Member(frm, "tabMain"), TabControl).SelectedTab = FormDriver.Member(frm, "tabPiping")
                                                    CType(FormDriver.Member(FormDriver.Member(frm, "ctrPiping"), "chkPiping"), CheckBox).Checked = True
                                                    Ok(frm)
                                                End Sub), [Is].EqualTo(EDIT_RESULT.NEW_CAT))
        Dim pip As New PipingStream
        pip.Read(f)
        Assert.That(pip.pps.CS.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("strName"))), [Is].EqualTo({"INPUT_POINT_1", "OUTPUT_POINT_1"}))
        ' The CD attribute of the added piping data is stored in millimetres.
        Assert.That(pip.pps.Attr.FindBystrAttr("CD").nUnit, [Is].EqualTo(CInt(UNIT.MILLIMETER)))
    End Sub

    ''' <summary>The PartFinder window (behind its licence gate) opens the editor on the chosen part, whose menu opens each dialog, and adds custom parts.</summary>
    <Test>
    Public Sub PartFinderEditsTheChosenPartAndAddsCustomParts()
        Dim f = NewPart()
        ' Categories and documents are kept in the database connected in Install.
        DBCache.UseDB = True
        Dim cat As New Category With {.Branch = "Standard\Screws", .Navigation = "#", .GUIDVer = New GUIDVer(Guid.NewGuid.ToString("N"), 100)}
        ' The category is synchronized before and after the document is added, so the grid of
        ' parts finds the document.
        cat.Synchronize()
        Dim doc = CType(cat.getNew(1), StdDocument)
        doc.FilePath = f
        doc.File_PropsLoaded = True
        doc.PartName = "Screw M12"
        doc.GUIDVer = New GUIDVer(Guid.NewGuid.ToString("N"), 100)
        cat.Add(doc)
        cat.Synchronize()
        Dim cancel = CType(Sub(x As Form) x.DialogResult = DialogResult.Cancel, Action(Of Form))
        ' The window's messages show in boxes, as PartFinder's start (Utils.CommonInit) gives it.
        SharedLogBase.lm = New MessageLogMan(False)
        Dim confirmed As List(Of String)
        Using pf As New PFForm With {.ActionControl = New ActionCAD()},
              d As New Driver("frmCategory", cancel, "frmVisNav", cancel, "frmAbout", cancel)
            pf.Show()
            CType(FormDriver.Member(pf, "tvwCat"), SMAP6.Controls.CatViewer).SelectNode("Standard\Screws", False)
            Dim grid As DataGridView = FormDriver.Member(pf, "grdParts")
            ' The first visible cell of row 0 makes the only part current, so mnuEdit edits it.
            grid.CurrentCell = grid.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
            d.Act("frmMain", Sub(frm)
                                 For Each x In {"xSelectCat", "xSelectVisNav", "xHelp", "xAbout"}
                                     FormDriver.Handler(frm, x)
                                 Next
                                 Type(FormDriver.Member(frm, "fxgChars"), 1, "strValueVariable", "M16", "fxgEditCharacteristics_AfterEdit")
                                 Ok(frm)
                             End Sub)
            ' mnuEdit opens the editor modally. It returns after the frmMain action presses OK.
            FormDriver.Handler(pf, "mnuEdit_Click")
            d.Check()
            ' frmMain comes first, then the three dialogs in the order its menu opened them.
            Assert.That(d.Shown, [Is].EqualTo({"frmMain", "frmCategory", "frmVisNav", "frmAbout"}))
            Assert.That(d.Boxes.Messages, Has.Some.StartsWith("No help is installed"))
            ' The data base holds the value the editor wrote into the file.
            Dim vals As DataTable = Nothing
            ' RunSQLQuery fills vals with every stored characteristic value.
            DB.Administrative.RunSQLQuery("select strval from prop_vals", vals)
            Assert.That(vals.Rows.Cast(Of DataRow).Select(Function(r) r(0)), Has.Member("M16"))
            ' Editors opened for added custom parts are just confirmed.
            d.Act("frmMain", AddressOf Ok)
            ' The same file is added twice. The second stored copy gets "_1" after its name, as
            ' checked below.
            For i = 0 To 1
                d.Boxes.Expect(FormDriver.Member(pf, "dlgAddPart"), f)
                FormDriver.Handler(pf, "mnuAddCustom_Click")
            Next
            d.Check()
            ' The texts are taken before the Using ends, since the Driver and its Dialogs are
            ' disposed there.
            confirmed = d.Boxes.Messages
        End Using
        Dim name = Path.GetFileNameWithoutExtension(f)
        Dim stored = Directory.GetFiles(Path.Combine(Settings.GenFolder, "Custom_parts"))
        ' EquivalentTo ignores the order of the stored files.
        Assert.That(stored.Select(Function(p) Path.GetFileName(p)), [Is].EquivalentTo({name & ".par", name & "_1.par"}))
        ' Each stored copy is confirmed after the editor's OK.
        Assert.That(confirmed, [Is].SupersetOf(stored))
    End Sub
End Class
