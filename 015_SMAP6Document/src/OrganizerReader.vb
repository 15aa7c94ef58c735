' Reads, converts and writes a document's organizer configuration, which is kept as one encoded
' text value in a custom file property. LoadFromFile fills a shared string buffer, DecodeBuffer
' unscrambles it, and LoadFromBuffer parses the resulting XML into DataTables and option fields;
' writing runs the reverse path SaveToBuffer, CodeBuffer, SaveToFile. When the text lacks the
' current header or is not valid XML, the nested OrganizerReaderOld decodes and parses the same
' shared buffer in its ident-tagged or separator-delimited form, and its tables are adopted
' instead. A second buffer, filled from another document, from the clipboard or by copying the
' main one, feeds CompareBuffers, which copies its contents and history into the main tables by
' name.
Imports System.Windows.Forms
Imports SMAP6.Base
Imports SMAP6.Base.Cad

Public Class OrganizerReader

#Region "Privates"

  ''' <summary>
  ''' Parses the buffer forms without the current header, working directly on the outer class's
  ''' shared sBuffer and sBufferSecond. DecodeBuffer must run before LoadFromBuffer, and
  ''' LoadFromBuffer before the table properties, which rebuild DataTables from the string arrays
  ''' filled there.
  ''' </summary>
  Private Class OrganizerReaderOld

#Region "Old implementation of OrganizerReader"

#Region "Modul-Variables, Enumerations"

    ''' <summary>
    ''' Thirty characters long, like the outer header; DecodeBuffer compares the first 30 characters
    ''' of the buffer with it and strips exactly that many.
    ''' </summary>
    Private Const orgHeader As String = "Do not remove or change me!   "

    ''' <summary>
    ''' Filled by LoadFromBuffer and copied by the outer class in its fallback path; ArchRevsCount
    ''' and ColumnsCount also size fArchive.
    ''' </summary>
    Public RowsCount As Short
    Public ColumnsCount As Short
    Public ArchRevsCount As Short

    Public GenProgram As String
    Public GenParameter As String
    Public GenFolder As String
    Public Version As String

    Public ActiveArch As Boolean
    Public GenUser As Boolean
    Public AscendingOrder As Boolean
    Public DoNotFillExt As Boolean
    Public TakeOverFileName As Boolean
    Public ShowEdit As Boolean
    Public ShowDelete As Boolean
    Public ImportHistory As Boolean
    ''' <summary>
    ''' Starts True so that a buffer without ident 55 keeps database registration on.
    ''' </summary>
    Public RegisterInDB As Boolean = True
    Public FirstEditRowMode As FirstEditRowModes

    ''' <summary>
    ''' Chooses between ChrW/AscW and Chr/Asc in ChrX and AscX. DecodeBuffer resets it to True and
    ''' sets it False once the XOR path is taken, which changes how the checksum counts characters
    ''' outside the ASCII range.
    ''' </summary>
    Private bUniMode As Boolean = True
    ''' <summary>
    ''' Field delimiter for the separator-delimited form: ';' by default, or Chr(1) when the buffer
    ''' begins with that character. The main and second parsers share this one field.
    ''' </summary>
    Private sSeparator As String
    ''' <summary>
    ''' One-based read cursors into sBuffer and sBufferSecond; ReadIdent moves them to just after a
    ''' marker and ReadFromBuffer advances them past each field.
    ''' </summary>
    Private Position As Integer
    Private PositionSecond As Integer
    Private orgItemsCount As Short
    Private orgListsCount As Short
    Private orgItemsCountSecond As Short
    Private orgColumnsCountSecond As Short
    Private orgArchRevsCountSecond As Short

    ''' <summary>
    ''' Indexed (row, column) from 0 and resized by LoadFromBuffer; row 0 is never filled for the
    ''' drawing-header arrays, and column 0 of fDrawingHeader holds the row number.
    ''' </summary>
    Private fDrawingHeader(0, 0) As String
    ''' <summary>
    ''' Row 0 holds the column titles, rows 1 to ArchRevsCount the history cells, and the final row
    ''' ArchRevsCount+1 the property name of each column from ident 46; example: ArchRevsCount 3
    ''' gives rows 0 to 4.
    ''' </summary>
    Private fArchive(0, 0) As String
    ''' <summary>
    ''' Sized (99, list count): row 0 of each column holds that list's item count, rows 1 onward its
    ''' items.
    ''' </summary>
    Private fListBoxes(0, 0) As String
    Private fDrawingHeaderSecond(0, 0) As String
    Private fArchiveSecond(0, 0) As String

    Const orgDHColumnsUpper As Short = 8
    Const orgDH2ColumnsUpper As Short = 2
    Const orgArchiveRowsUpper As Short = 99
    Const orgArchiveColumnsUpper As Short = 99

#End Region

#Region "Properties and functions overwriting the organizerreaders old ones"

    ''' <summary>
    ''' Builds a fresh table on every read: nine columns with localized captions in DHColNames
    ''' order, then one row per fDrawingHeader row from 1, with column 0 set to the row number and
    ''' columns 1 to 8 copied from the array.
    ''' </summary>
    Public ReadOnly Property DrawingHeader() As DataTable
      Get
        Dim pCur, pCur2 As Integer
        Dim pTable As New DataTable("DH")

        For pCur = 0 To 8
          Select Case pCur
            Case DHColNames.Number
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>"), GetType(System.String))
            Case DHColNames.Name
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionName", "#<strCaptionName>"), GetType(System.String))
            Case DHColNames.TextList
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionTextList", "#<strCaptionTextList>"), GetType(System.String))
            Case DHColNames.Type
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionType", "#<strCaptionType>"), GetType(System.String))
            Case DHColNames.Character
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionCharacter", "#<strCaptionCharacter>"), GetType(System.String))
            Case DHColNames.OptionalMandatory
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionOptional", "#<strCaptionOptional>"), GetType(System.String))
            Case DHColNames.FileProperty
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionProperty", "#<strCaptionProperty>"), GetType(System.String))
            Case DHColNames.ExtProgram
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionExtProgram", "#<strCaptionExtProgram>"), GetType(System.String))
            Case DHColNames.Contents
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionContents", "#<strCaptionContents>"), GetType(System.String))
          End Select
        Next
        For pCur = 1 To Me.fDrawingHeader.GetUpperBound(0)
          Dim dr As DataRow
          dr = pTable.NewRow
          dr(0) = CStr(pCur)
          For pCur2 = 1 To Me.fDrawingHeader.GetUpperBound(1)
            dr(pCur2) = Me.fDrawingHeader(pCur, pCur2)
          Next
          pTable.Rows.Add(dr)
        Next
        KillDBNull(pTable)
        Return pTable
      End Get
    End Property

    ''' <summary>
    ''' Same construction as DrawingHeader, with only the number, name and contents columns of the
    ''' second buffer.
    ''' </summary>
    Public ReadOnly Property DrawingHeaderSecond() As DataTable
      Get
        Dim pCur, pCur2 As Integer
        Dim pTable As New DataTable("DH2")

        For pCur = 0 To 2
          Select Case pCur
            Case DHColNamesSecond.Number
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>"), GetType(System.String))
            Case DHColNamesSecond.Name
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionName", "#<strCaptionName>"), GetType(System.String))
            Case DHColNamesSecond.Contents
              pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionContents", "#<strCaptionContents>"), GetType(System.String))
          End Select
        Next
        For pCur = 1 To Me.fDrawingHeaderSecond.GetUpperBound(0)
          Dim dr As DataRow
          dr = pTable.NewRow
          dr(0) = CStr(pCur)
          For pCur2 = 1 To Me.fDrawingHeaderSecond.GetUpperBound(1)
            dr(pCur2) = Me.fDrawingHeaderSecond(pCur, pCur2)
          Next
          pTable.Rows.Add(dr)
        Next

        KillDBNull(pTable)
        Return pTable
      End Get
    End Property

    ''' <summary>
    ''' Adds one column per drawing-header row whose TextList cell equals the localized listbox or
    ''' editable-listbox text, ignoring case and spaces around the cell. Lists are placed by
    ''' position, so the k-th list in the array fills the column of the k-th such row; the table
    ''' rows hold items 1 to 99.
    ''' </summary>
    Public ReadOnly Property ListBoxes() As DataTable
      Get
        Dim pCur, pCur2, pCtr3 As Integer
        Dim pTable As New DataTable("Listboxes")

        pCur2 = 0
        pTable.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>"), GetType(System.String))
        For pCur = 1 To Me.fDrawingHeader.GetUpperBound(0)
          If UCase(Trim(Me.fDrawingHeader(pCur, 2))) = UCase(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListbox", "#<strListbox>")) _
               Or UCase(Trim(Me.fDrawingHeader(pCur, 2))) = UCase(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListboxEdit", "#<strListboxEdit>")) Then
            pCur2 += 1
            ' CStr(pCur - 1) turns the one-based array row into the zero-based position
            ' SaveToBuffer uses to find a row's listbox column; example: item 3 gives column '2'.
            pTable.Columns.Add(CStr(pCur - 1), GetType(System.String))
          End If
        Next
        ' orgListsCount is overwritten with the number of list columns found here, which may
        ' differ from the count read from the buffer.
        Me.orgListsCount = pCur2

        ' If the array has more list columns than the table, the index error ends that row's copy
        ' inside the Try and the row is still added with the cells filled so far.
        For pCur = 1 To Me.fListBoxes.GetUpperBound(0)
          Dim dr As DataRow
          dr = pTable.NewRow
          dr(0) = CStr(pCur)
          Try
            For pCur2 = 1 To Me.fListBoxes.GetUpperBound(1)
              dr(pCur2) = Me.fListBoxes(pCur, pCur2)
            Next
          Catch ex As Exception
            'nothing
          End Try
          pTable.Rows.Add(dr)
        Next

        KillDBNull(pTable)
        Return pTable
      End Get
    End Property

    ''' <summary>
    ''' Column 0 is a fixed number column; every other column takes its title from array row 0 and
    ''' stores the property name from the array's last row in ExtendedProperties under
    ''' orgHistoryPropertyKey, the key SaveToBuffer reads.
    ''' </summary>
    Public ReadOnly Property Archive() As DataTable
      Get
        Dim pCur, pCur2 As Integer
        Dim pTable As New DataTable("History")
        Dim pColumn As DataColumn

        For pCur = 0 To Me.fArchive.GetUpperBound(1)
          Select Case pCur
            Case 0
              pTable.Columns.Add("#Nr.#", GetType(System.String))
            Case Else
              Try
                ' A duplicate title makes Columns.Add raise; that column is then added under a
                ' generated name with the title as its caption.
                pColumn = pTable.Columns.Add(Me.fArchive(0, pCur), GetType(System.String))
                pColumn.ExtendedProperties.Add(orgHistoryPropertyKey, Me.fArchive(Me.fArchive.GetUpperBound(0), pCur))
              Catch ex As Exception
                pColumn = pTable.Columns.Add()
                pColumn.Caption = Me.fArchive(0, pCur)
                pColumn.ExtendedProperties.Add(orgHistoryPropertyKey, Me.fArchive(Me.fArchive.GetUpperBound(0), pCur))
              End Try
          End Select
        Next

        ' Stops one short of the upper bound so the property-name row does not become a history
        ' row; example: upper bound 4 copies rows 1 to 3.
        For pCur = 1 To Me.fArchive.GetUpperBound(0) - 1
          Dim dr As DataRow
          dr = pTable.NewRow
          dr(0) = CStr(pCur)
          For pCur2 = 1 To Me.fArchive.GetUpperBound(1)
            dr(pCur2) = Me.fArchive(pCur, pCur2)
          Next
          pTable.Rows.Add(dr)
        Next

        KillDBNull(pTable)
        Return pTable
      End Get
    End Property

    ''' <summary>
    ''' Same construction as Archive, over fArchiveSecond.
    ''' </summary>
    Public ReadOnly Property ArchiveSecond() As DataTable
      Get
        Dim pCur, pCur2 As Integer
        Dim pTable As New DataTable("HistorySecond")
        Dim pColumn As DataColumn

        For pCur = 0 To Me.fArchiveSecond.GetUpperBound(1)
          Select Case pCur
            Case 0
              pTable.Columns.Add("#Nr.#", GetType(System.String))
            Case Else
              Try
                pColumn = pTable.Columns.Add(Me.fArchiveSecond(0, pCur), GetType(System.String))
                pColumn.ExtendedProperties.Add(orgHistoryPropertyKey, Me.fArchiveSecond(Me.fArchiveSecond.GetUpperBound(0), pCur))
              Catch ex As Exception
                pColumn = pTable.Columns.Add()
                pColumn.Caption = Me.fArchiveSecond(0, pCur)
                pColumn.ExtendedProperties.Add(orgHistoryPropertyKey, Me.fArchiveSecond(Me.fArchiveSecond.GetUpperBound(0), pCur))
              End Try
          End Select
        Next

        For pCur = 1 To Me.fArchiveSecond.GetUpperBound(0) - 1
          Dim dr As DataRow
          dr = pTable.NewRow
          dr(0) = CStr(pCur)
          For pCur2 = 1 To Me.fArchiveSecond.GetUpperBound(1)
            dr(pCur2) = Me.fArchiveSecond(pCur, pCur2)
          Next
          pTable.Rows.Add(dr)
        Next

        KillDBNull(pTable)
        Return pTable
      End Get
    End Property

    ' Computes the OrganizerReader properties and functions out of the OrganizerReadersOld string buffer
    Public Sub LoadFromBuffer(ByVal bUseSecondBuffer As Boolean)
      ' Chooses one of four parsers, ident-tagged or separator-delimited, for the main or second
      ' buffer, by bNewBuffer or bNewBufferSecond. The ident-tagged parsers find each section by
      ' its marker, so sections may appear in any order and a missing one leaves its field at its
      ' previous value; the separator-delimited parsers read fields strictly in sequence, so every
      ' unwanted field must still be consumed.
      Dim pCur, pCur2, pCte As Integer
      Dim pDummy As String
      Dim pListboxesCount As Short

      If Not bUseSecondBuffer Then
        If bNewBuffer Then
          ' Val yields 0 for non-numeric text, and the next test treats 0 as no items.
          If ReadIdent(32) Then orgItemsCount = CShort(Val(ReadFromBuffer))
          If orgItemsCount <> Nothing Then
            If ReadIdent(33) Then
              ' Columns follow DHColNames: 1 name, 2 text list, 3 type, 4 character, 5 optional, 6
              ' property; 7 and 8 are filled by idents 47 and 128. DecodeDHValue turns the stored
              ' codes into localized strings.
              ReDim Me.fDrawingHeader(orgItemsCount, 8)
              For pCur = 1 To orgItemsCount
                Me.fDrawingHeader(pCur, 0) = CStr(pCur)
                Me.fDrawingHeader(pCur, 1) = ReadFromBuffer
                Me.fDrawingHeader(pCur, 2) = DecodeDHValue(ReadFromBuffer)
                Me.fDrawingHeader(pCur, 3) = DecodeDHValue(ReadFromBuffer)
                Me.fDrawingHeader(pCur, 4) = ReadFromBuffer
                Me.fDrawingHeader(pCur, 5) = DecodeDHValue(ReadFromBuffer)
                Me.fDrawingHeader(pCur, 6) = DecodeDHValue(ReadFromBuffer)
              Next pCur
            End If
          End If
          If ReadIdent(47) Then
            For pCur = 1 To orgItemsCount
              Me.fDrawingHeader(pCur, 7) = ReadFromBuffer
            Next pCur
          End If
          If ReadIdent(34) Then Me.ActiveArch = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(35) Then Me.RowsCount = CShort(ReadFromBuffer)
          If ReadIdent(36) Then Me.ColumnsCount = CShort(ReadFromBuffer)
          If ReadIdent(37) Then Me.ArchRevsCount = CShort(ReadFromBuffer)
          ' Sized from the counts of idents 36 and 37 read just above; if those idents are absent
          ' the counts from an earlier parse are used.
          ReDim Me.fArchive(Me.ArchRevsCount + 1, Me.ColumnsCount)
          If ReadIdent(38) Then
            For pCur = 1 To Me.ColumnsCount
              Me.fArchive(0, pCur) = ReadFromBuffer
            Next pCur
          End If
          ' Property names go into the extra row ArchRevsCount+1, which the Archive property moves
          ' into each column's extended properties.
          If ReadIdent(46) Then
            For pCur = 1 To Me.ColumnsCount
              Me.fArchive(Me.ArchRevsCount + 1, pCur) = DecodeDHValue(ReadFromBuffer)
            Next pCur
          End If
          If ReadIdent(39) Then Me.orgListsCount = CShort(Val(ReadFromBuffer))
          ' Every list gets room for 99 items regardless of its count.
          ReDim Me.fListBoxes(orgArchiveRowsUpper, Me.orgListsCount)
          If ReadIdent(40) Then
            For pCur = 1 To Me.orgListsCount
              ' Each list begins with its item count, kept as text in row 0 before the items are
              ' read.
              pListboxesCount = CShort(Val(ReadFromBuffer))
              Me.fListBoxes(0, pCur) = CStr(pListboxesCount)
              For pCur2 = 1 To pListboxesCount
                Me.fListBoxes(pCur2, pCur) = ReadFromBuffer
              Next pCur2
            Next pCur
          End If
          If ReadIdent(41) Then Me.GenUser = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(42) Then Me.GenProgram = ReadFromBuffer
          If ReadIdent(43) Then Me.GenParameter = ReadFromBuffer
          If ReadIdent(44) Then Me.GenFolder = ReadFromBuffer
          If ReadIdent(45) Then Me.Version = ReadFromBuffer
          If ReadIdent(48) Then Me.AscendingOrder = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(49) Then Me.DoNotFillExt = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(50) Then Me.TakeOverFileName = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(51) Then Me.ShowEdit = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(52) Then Me.ShowDelete = CStr(ReadFromBuffer) = "Y"
          ' A stored 0 maps to FirstUnderfillRow and any other number to FirstFullyEmptyRow.
          If ReadIdent(53) Then Me.FirstEditRowMode = CType(IIf(CShort(ReadFromBuffer) = 0, FirstEditRowModes.FirstUnderfillRow, FirstEditRowModes.FirstFullyEmptyRow), Integer)
          If ReadIdent(54) Then Me.ImportHistory = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(55) Then Me.RegisterInDB = CStr(ReadFromBuffer) = "Y"
          If ReadIdent(128) Then 'Build archive
            For pCur = 1 To Me.orgItemsCount
              Me.fDrawingHeader(pCur, 8) = ReadFromBuffer
            Next pCur
          End If
          If ReadIdent(129) Then 'Archive itself
            For pCur = 1 To Me.ArchRevsCount
              For pCur2 = 1 To Me.ColumnsCount
                Me.fArchive(pCur, pCur2) = ReadFromBuffer
              Next pCur2
            Next pCur
          End If

        Else
          ' Fields come in this order: item count, six fields per item, archive flag and three
          ' counts, column titles, lists, five generator and version fields, contents per item,
          ' then the history cells.
          Position = 1
          sSeparator = ";"
          ' A leading Chr(1) switches the delimiter to Chr(1) and starts reading after it.
          If Mid(sBuffer, 1, 1) = Chr(1) Then sSeparator = Chr(1) : Position = 2
          orgItemsCount = CShort(Val(ReadFromBuffer))
          If orgItemsCount <> Nothing Then
            ReDim Me.fDrawingHeader(Me.orgItemsCount, 8)
            For pCur = 1 To Me.orgItemsCount
              Me.fDrawingHeader(pCur, 0) = CStr(pCur)
              For pCur2 = 1 To 6
                Me.fDrawingHeader(pCur, pCur2) = ReadFromBuffer
                ' Text-list and optional values are plain text in this form; a plain listbox is
                ' upgraded to the editable listbox, and the literal checked in column 5 becomes
                ' the localized mandatory text.
                If pCur2 = 2 Then
                  If UCase(Me.fDrawingHeader(pCur, 2)) = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListbox", "#<strListbox>").ToUpper Then
                    Me.fDrawingHeader(pCur, 2) = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListboxEdit", "#<strListboxEdit>")
                  End If
                End If
                If pCur2 = 5 Then
                  If UCase(Me.fDrawingHeader(pCur, 5)) = "MUßFELD" Then
                    Me.fDrawingHeader(pCur, 5) = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strMandatory", "#<strMandatory>")
                  End If
                End If
              Next pCur2
            Next pCur
          End If
          ' Flags here are true for 'Y', except GenUser below.
          Me.ActiveArch = CStr(ReadFromBuffer) = "Y"
          Me.RowsCount = CShort(Val(ReadFromBuffer))
          Me.ColumnsCount = CShort(Val(ReadFromBuffer))
          Me.ArchRevsCount = CShort(Val(ReadFromBuffer))
          ReDim Me.fArchive(Me.ArchRevsCount + 1, Me.ColumnsCount)
          For pCur = 1 To Me.ColumnsCount
            Me.fArchive(0, pCur) = ReadFromBuffer
          Next pCur
          Me.orgListsCount = CShort(Val(ReadFromBuffer))
          ReDim Me.fListBoxes(orgArchiveRowsUpper, Me.orgListsCount)
          ' Each list is a name field that is discarded, then a number one higher than its item
          ' count, then the items; example: 4 gives three items.
          For pCur = 1 To Me.orgListsCount
            pDummy = ReadFromBuffer
            pListboxesCount = CShort(Val(ReadFromBuffer) - 1)
            Me.fListBoxes(0, pCur) = CStr(pListboxesCount)
            For pCur2 = 1 To pListboxesCount
              Me.fListBoxes(pCur2, pCur) = ReadFromBuffer
            Next pCur2
          Next pCur
          ' GenUser is true only when the field is exactly ' 0', leading space included.
          Me.GenUser = CStr(ReadFromBuffer) = " 0"
          Me.GenProgram = ReadFromBuffer
          Me.GenParameter = ReadFromBuffer
          Me.GenFolder = ReadFromBuffer
          Me.Version = ReadFromBuffer
          For pCur = 1 To Me.orgItemsCount
            Me.fDrawingHeader(pCur, 8) = ReadFromBuffer  'Build the archive
          Next pCur
          For pCur = 1 To Me.ArchRevsCount
            For pCur2 = 1 To Me.ColumnsCount
              Me.fArchive(pCur, pCur2) = ReadFromBuffer  'The archive itself...
            Next pCur2
          Next pCur
        End If
      Else
        ' Only names, contents and history are kept from the second buffer; the other item fields
        ' are read and discarded so the cursor stays aligned.
        If bNewBufferSecond Then
          If ReadIdent(32, True) Then orgItemsCountSecond = CShort(Val(ReadFromBuffer(True)))
          ReDim Me.fDrawingHeaderSecond(orgItemsCountSecond, 2)
          ' Each item has six fields here, as in ident 33 of the main buffer: the name is kept and
          ' the next five skipped.
          If ReadIdent(33, True) Then
            For pCur = 1 To orgItemsCountSecond
              Me.fDrawingHeaderSecond(pCur, 1) = ReadFromBuffer(True)
              For pCur2 = 1 To 5
                pDummy = ReadFromBuffer(True)
              Next pCur2
            Next pCur
          End If
          If ReadIdent(128, True) Then 'Build archive
            For pCur = 1 To orgItemsCountSecond
              Me.fDrawingHeaderSecond(pCur, 2) = ReadFromBuffer(True)
            Next pCur
          End If
          If ReadIdent(36, True) Then orgColumnsCountSecond = CShort(Val(ReadFromBuffer(True)))
          If ReadIdent(37, True) Then orgArchRevsCountSecond = CShort(Val(ReadFromBuffer(True)))
          ReDim Me.fArchiveSecond(orgArchRevsCountSecond + 1, orgColumnsCountSecond)
          If ReadIdent(38, True) Then
            For pCur = 1 To orgColumnsCountSecond
              Me.fArchiveSecond(0, pCur) = ReadFromBuffer(True)
            Next pCur
          End If
          If ReadIdent(129, True) Then 'Archive itself
            For pCur = 1 To orgArchRevsCountSecond
              For pCur2 = 1 To orgColumnsCountSecond
                Me.fArchiveSecond(pCur, pCur2) = ReadFromBuffer(True)
              Next pCur2
            Next pCur
          End If

        Else
          ' Mirrors the main separator-delimited parser field for field, keeping only what the
          ' second tables need; it sets the shared sSeparator as well.
          PositionSecond = 1
          sSeparator = ";"
          If Mid(sBufferSecond, 1, 1) = Chr(1) Then sSeparator = Chr(1) : PositionSecond = 2
          orgItemsCountSecond = CShort(Val(ReadFromBuffer(True)))
          ReDim Me.fDrawingHeaderSecond(orgItemsCountSecond, 2)
          For pCur = 1 To orgItemsCountSecond
            Me.fDrawingHeaderSecond(pCur, 1) = ReadFromBuffer(True)
            For pCur2 = 1 To 5
              pDummy = ReadFromBuffer(True)
            Next pCur2
          Next pCur
          ' Skips the archive flag and the row count.
          pDummy = ReadFromBuffer(True)
          pDummy = ReadFromBuffer(True)
          orgColumnsCountSecond = CShort(Val(ReadFromBuffer(True)))
          orgArchRevsCountSecond = CShort(Val(ReadFromBuffer(True)))
          ReDim Me.fArchiveSecond(orgArchRevsCountSecond + 1, orgColumnsCountSecond)
          For pCur = 1 To orgColumnsCountSecond
            Me.fArchiveSecond(0, pCur) = ReadFromBuffer(True)
          Next pCur
          ' Skips the lists: for each, a name field and a count one higher than its item count,
          ' followed by count minus 1 items.
          pListboxesCount = CShort(Val(ReadFromBuffer(True)))
          For pCur = 1 To pListboxesCount
            pDummy = ReadFromBuffer(True)
            pCte = CShort(Val(ReadFromBuffer(True)))
            For pCur2 = 1 To pCte - 1
              pDummy = ReadFromBuffer(True)
            Next pCur2
          Next pCur
          ' Skips GenUser, GenProgram, GenParameter, GenFolder and Version.
          pDummy = ReadFromBuffer(True)
          pDummy = ReadFromBuffer(True)
          pDummy = ReadFromBuffer(True)
          pDummy = ReadFromBuffer(True)
          pDummy = ReadFromBuffer(True)
          For pCur = 1 To orgItemsCountSecond
            Me.fDrawingHeaderSecond(pCur, 2) = ReadFromBuffer(True)
          Next pCur
          For pCur = 1 To orgArchRevsCountSecond
            For pCur2 = 1 To orgColumnsCountSecond
              Me.fArchiveSecond(pCur, pCur2) = ReadFromBuffer(True)
            Next pCur2
          Next pCur
        End If
      End If
    End Sub

    ' Decodes the buffer and returns true if it is valid
    Public Function DecodeBuffer(ByVal bUseSecondBuffer As Boolean) As Boolean
      ' Returns True without any check when the selected buffer has bNewBuffer False. Otherwise
      ' the header must be present; the body is first tried as packed text, four characters to
      ' three, and if the checksum then fails, the original body is restored, each character XORed
      ' with a fixed constant and the checksum tried again.
      Dim pCur As Integer
      Dim bValid As Boolean = True
      Dim sHelp, sUni, sOldBuffer As String
      Dim iDummy As Integer
      ' Reset on each call so the checksum is first tried in wide-character mode.
      bUniMode = True

      If Not bUseSecondBuffer Then
        If bNewBuffer Then
          'Perform the checks on the coded buffer
          If Trim(sBuffer) = "" Or Not Left$(sBuffer, 30) = orgHeader Then
            bValid = False
          Else
            'Remove header, we didn't need it.
            sBuffer = Right$(sBuffer, Len(sBuffer) - 30)
            ' Kept so the XOR path can start again from the unconverted body.
            sHelp = sBuffer
            sUni = ""
            'try adaptation to unicode
            Try
              ' Packing is tried only when the length is a multiple of 4. Each group of four
              ' characters, each reduced by its own offset and weighted by 1, 64, 4096 and 262144,
              ' gives one number that is split into three characters, low byte first.
              If Len(sBuffer) Mod 4 = 0 Then
                For pCur = 1 To Len(sBuffer) Step 4
                  iDummy = AscW(Mid(sBuffer, pCur, 1)) - 43 + _
                           (AscW(Mid(sBuffer, pCur + 1, 1)) - 32) * 64 + _
                           (AscW(Mid(sBuffer, pCur + 2, 1)) - 57) * 4096 + _
                           (AscW(Mid(sBuffer, pCur + 3, 1)) - 63) * 262144
                  sUni = sUni & ChrW(iDummy And 255) & ChrW((iDummy And 65280) \ 256) & ChrW((iDummy And 16711680) \ 65536)
                Next
                sBuffer = sUni
              End If
            Catch ex As Exception
            End Try
            'now check checksum of ansi and/or deunicodedcoded buffer
            If DecodeBufferCheckSum(False) = False Then
              bUniMode = False
              sBuffer = sHelp
              For pCur = 1 To Len(sBuffer)
                Mid$(sBuffer, pCur, 1) = Chr(Asc(Mid$(sBuffer, pCur, 1)) Xor 151)
              Next pCur
              ' bValid is this second checksum result, so a buffer that fails in both modes is
              ' reported invalid.
              bValid = DecodeBufferCheckSum(False)
            End If
          End If
        End If
      Else
        ' Same steps as above for sBufferSecond.
        If bNewBufferSecond Then
          'Perform the checks on the coded buffer
          If Trim(sBufferSecond) = "" Or Not Left$(sBufferSecond, 30) = orgHeader Then
            bValid = False
          Else
            'Remove header, we didn't need it.
            sBufferSecond = Right$(sBufferSecond, Len(sBufferSecond) - 30)
            sHelp = sBufferSecond
            'try adaptation to unicode
            Try
              If Len(sBufferSecond) Mod 4 = 0 Then
                For pCur = 1 To Len(sBufferSecond) Step 4
                  iDummy = AscW(Mid(sBufferSecond, pCur, 1)) - 43 + _
                           (AscW(Mid(sBufferSecond, pCur + 1, 1)) - 32) * 64 + _
                           (AscW(Mid(sBufferSecond, pCur + 2, 1)) - 57) * 4096 + _
                           (AscW(Mid(sBufferSecond, pCur + 3, 1)) - 63) * 262144
                  sUni = sUni & ChrW(iDummy And 255) & ChrW((iDummy And 65280) \ 256) & ChrW((iDummy And 16711680) \ 65536)
                Next
                sBufferSecond = sUni
              End If
            Catch ex As Exception
            End Try
            'now check checksum of ansi and/or deunicodedcoded buffer
            If DecodeBufferCheckSum(True) = False Then
              bUniMode = False
              sBufferSecond = sHelp
              For pCur = 1 To Len(sBufferSecond)
                Mid$(sBufferSecond, pCur, 1) = Chr(Asc(Mid$(sBufferSecond, pCur, 1)) Xor 151)
              Next pCur
              bValid = DecodeBufferCheckSum(True)
            End If
          End If
        End If
      End If

      Return bValid

    End Function

    ' Checks the checksum of the coded buffer
    Private Function DecodeBufferCheckSum(ByVal bUseSecondBuffer As Boolean) As Boolean
      ' Finds the marker for ident 255, sums AscX over every character before that two-character
      ' marker and compares the sum with the number stored after it; example: a marker at position
      ' 10 sets Position to 12 and sums characters 1 to 9. False when the marker is absent.
      Dim pCur As Integer
      Dim bResult As Boolean

      bResult = False
      If Not bUseSecondBuffer Then
        If ReadIdent(255) Then 'Do checksum checking
          Dim koorekt As Integer = 0
          For pCur = 1 To Position - 3
            koorekt = koorekt + AscX(Mid(sBuffer, pCur, 1))
          Next pCur
          'Read the checksum byte and compare it with the calculated one.
          If koorekt = Val(ReadFromBuffer) Then bResult = True
        End If
      Else
        If ReadIdent(255, bUseSecondBuffer) Then 'Do checksum checking
          Dim koorekt As Integer = 0
          For pCur = 1 To PositionSecond - 3
            koorekt = koorekt + AscX(Mid(sBufferSecond, pCur, 1))
          Next pCur
          'Read the checksum byte and compare it with the calculated one.
          If koorekt = Val(ReadFromBuffer(bUseSecondBuffer)) Then bResult = True
        End If
      End If

      Return bResult

    End Function

    ' This is the part of locallization stuff that comes before the table operations.
    ' It localizes all data from old organizer to the new strings and ids our localized tables will have.
    Private Function DecodeDHValue(ByVal sCode As String) As String
      'Which data is this?
      Select Case UCase(Mid(sCode, 1, 1))
        ' Codes are a category letter plus a number; the letter test ignores case but the inner
        ' matches are exact. An unknown L code gives the plain textbox text and an unknown T code
        ' plain text.
        Case "L" 'Listbox...
          Select Case sCode
            Case "L2" : Return strListbox
            Case "L3" : Return strListboxEdit
            Case "L4" : Return strTextboxLocked
            Case "L5" : Return strTextboxUnique
            Case Else : Return strTextbox
          End Select
        Case "T" 'Type, e.g. simple text, number...
          Select Case sCode
            Case "T2" : Return strDate
            Case "T3" : Return strNumber
            Case Else : Return strText
          End Select
        Case "O" 'Optional information?
          If sCode = "O2" Then
            Return strMandatory
          Else
            Return strOptional
          End If
        Case "P" 'StdProperties of FileObject, PhObject or custom property
          Select Case sCode
            Case "P1" : Return strAuthor
            Case "P2" : Return strCategory
            Case "P3" : Return strComments
            Case "P4" : Return strCompany
            Case "P5" : Return strDocumentNumber
            Case "P6" : Return strFileName
            Case "P7" : Return strKeywords
            Case "P8" : Return strManager
            Case "P9" : Return strMaterial
            Case "P10" : Return strProjectName
            Case "P11" : Return strRevisionNumber
            Case "P12" : Return strSubject
            Case "P13" : Return strSystemDate
            Case "P14" : Return strTitle
            Case "P15" : Return strUser
            Case "P16" : Return strPhDensity
            Case "P17" : Return strPhAccuracy
            Case "P18" : Return strPhMass
            Case "P19" : Return strPhVolume
            Case "P20" : Return strPhArea
            Case "P21" : Return strPhBeadDensity
            Case Else
              ' A custom property is coded as P0 followed by its name, returned without the
              ' two-character prefix; example: 'P0Weight' gives 'Weight'. Other unknown P codes,
              ' and any other leading letter, fall through and return Nothing.
              If Mid(sCode, 2, 1) = "0" Then
                Return Right$(sCode, Len(sCode) - 2)
              End If
          End Select
        Case "H" 'History keywords
          Select Case sCode
            Case "H1" : Return strSystemDate
            Case "H2" : Return strUser
            ' Unknown history codes give an empty string.
            Case Else : Return ""
          End Select
      End Select
    End Function

    ' Reads a part of the buffer - either the one in use or the one that is used to import history data.
    Private Function ReadFromBuffer(Optional ByVal bUseSecondBuffer As Boolean = False) As String
      ' Returns the text from the cursor up to the next delimiter, Chr(2) in the ident-tagged form
      ' or sSeparator otherwise, and moves the cursor past it; example: buffer 'ab;cd' at Position
      ' 1 returns 'ab' and sets Position to 4. Without a further delimiter the rest of the buffer
      ' is returned.
      Dim pCur As Integer

      If Not bUseSecondBuffer Then
        If bNewBuffer Then
          For pCur = Position To Len(sBuffer)
            If Mid$(sBuffer, pCur, 1) = Me.ChrX(2) Then Exit For
          Next
        Else
          For pCur = Position To Len(sBuffer)
            If Mid$(sBuffer, pCur, 1) = sSeparator Then Exit For
          Next
        End If
        ReadFromBuffer = Mid$(sBuffer, Position, pCur - Position)
        Position = pCur + 1
      Else
        If bNewBufferSecond Then
          For pCur = PositionSecond To Len(sBufferSecond)
            If Mid$(sBufferSecond, pCur, 1) = Me.ChrX(2) Then Exit For
          Next
        Else
          For pCur = PositionSecond To Len(sBufferSecond)
            If Mid$(sBufferSecond, pCur, 1) = sSeparator Then Exit For
          Next
        End If
        ReadFromBuffer = Mid$(sBufferSecond, PositionSecond, pCur - PositionSecond)
        PositionSecond = pCur + 1
      End If

    End Function

    ' Returns if the NumberOfIdent registered in old buffer can be read from the it
    Private Function ReadIdent(ByVal NumberOfIdent As Byte, Optional ByVal bUseSecondBuffer As Boolean = False) As Boolean
      ' Searches from position 1 for Chr(1) followed by the ident's character and puts the cursor
      ' on the first character after it, so only the first occurrence of a marker is ever found. A
      ' missing marker leaves the cursor at 0 and returns False; callers in this class read only
      ' after True.
      Dim bHelp As Boolean = True

      If Not bUseSecondBuffer Then
        Position = InStr(1, sBuffer, ChrX(1) & ChrX(NumberOfIdent))
        If Position Then
          Position += 2
        Else
          bHelp = False
        End If
      Else
        PositionSecond = InStr(1, sBufferSecond, ChrX(1) & ChrX(NumberOfIdent))
        If PositionSecond Then
          PositionSecond += 2
        Else
          bHelp = False
        End If
      End If
      Return bHelp

    End Function

    ' Unicode adaptation - could be unnecessary
    Private Function ChrX(ByVal Value As Byte) As String

      ' Builds marker and delimiter characters in the mode set by bUniMode.
      If bUniMode Then
        ChrX = ChrW(Value)
      Else
        ChrX = Chr(Value)
      End If

    End Function

    ' Unicode adaptation - could be unnecessary
    Private Function AscX(ByVal sValue As String) As Short

      ' Character code summed by the checksum, in the same mode.
      If bUniMode Then
        AscX = AscW(sValue)
      Else
        AscX = Asc(sValue)
      End If

    End Function

#End Region

#End Region

  End Class

  ''' <summary>
  ''' Values follow the order in which NewOrgTables adds text-list rows.
  ''' </summary>
  Private Enum TextLists
    Textbox = 0
    Listbox = 1
    ListboxEdit = 2
    TextboxLocked = 3
    TextboxUnique = 4
  End Enum

  ''' <summary>
  ''' Shared across every instance, so loading a document in one OrganizerReader replaces the text
  ''' that all instances and OrganizerReaderOld read. sBufferClpb keeps the last text SaveToClpb put
  ''' on the clipboard.
  ''' </summary>
  Private Shared sBuffer, sBufferSecond, sBufferClpb As String
  ''' <summary>
  ''' True when the buffer was read from the custom property, False after the Format fallback or
  ''' LoadFromClpb; LoadFromString and SaveToBuffer set it as well. It selects the decoder and
  ''' parser in OrganizerReaderOld.
  ''' </summary>
  Private Shared bNewBuffer, bNewBufferSecond As Boolean

  ''' <summary>
  ''' Loaded is set by LoadFromFile from a non-blank result, Decoded by DecodeBuffer and Buffered by
  ''' LoadFromBuffer; each earlier step clears the later flags. ConfigIsLoadedDecoded reports the
  ''' first two, and Buffered gates the deletion of exposed history.
  ''' </summary>
  Private bIsConfigLoaded, bIsConfigDecoded As Boolean
  Private bIsConfigLoadedSecond, bIsConfigDecodedSecond As Boolean
  Private bIsConfigBuffered, bIsConfigBufferedSecond As Boolean

  Private pOrganizerOld As OrganizerReaderOld
  ''' <summary>
  ''' Template and lookup tables built once per instance; working tables are reset by copying its
  ''' tables, and Delocalize and the FindBy lookups read its lookup lists.
  ''' </summary>
  Private pOrgTables As OrgTables

#End Region

#Region "Properties and Functions of the Organizer"

#Region "Modul-Variables, Enumerations"

  ''' <summary>
  ''' Name of the custom file property that holds the encoded configuration.
  ''' </summary>
  Public Const OrganizerPropertyName As String = "Organizer"
  ''' <summary>
  ''' Prefixed by CodeBuffer and recognised by DecodeBuffer; it is 30 characters long like the
  ''' header in OrganizerReaderOld but differs in content, which is how DecodeBuffer tells the forms
  ''' apart.
  ''' </summary>
  Private Const orgHeader As String = "Do not change or remove me!   "
  ''' <summary>
  ''' ExtendedProperties keys: the default item on listbox columns and the history property name on
  ''' archive columns.
  ''' </summary>
  Private Const orgDefaultItemKey As String = "DefaultItem"
  Private Const orgHistoryPropertyKey As String = "HistoryProperty"
  ''' <summary>
  ''' Row count of the listbox table; list items beyond it are not loaded.
  ''' </summary>
  Private Const orgMaxListboxItems As Short = 99

  ''' <summary>
  ''' Localized display strings, resolved once when the type is initialized; the lookup tables,
  ''' DecodeDHValue and GetTypeOfProperty all compare against these same values.
  ''' </summary>
  Shared strListbox As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListbox", "#<strListbox>")
  Shared strListboxEdit As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strListboxEdit", "#<strListboxEdit>")
  Shared strTextboxLocked As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTextboxLocked", "#<strTextboxLocked>")
  Shared strTextboxUnique As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTextboxUnique", "#<strTextboxUnique>")
  Shared strTextbox As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTextbox", "#<strTextbox>")

  Shared strDate As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strDate", "#<strDate>")
  Shared strNumber As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strNumber", "#<strNumber>")
  Shared strText As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strText", "#<strText>")

  Shared strMandatory As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strMandatory", "#<strMandatory>")
  Shared strOptional As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strOptional", "#<strOptional>")

  Shared strAuthor As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strAuthor", "#<strAuthor>")
  Shared strCategory As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCategory", "#<strCategory>")
  Shared strComments As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strComments", "#<strComments>")
  Shared strCompany As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCompany", "#<strCompany>")
  Shared strDocumentNumber As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strDocumentNumber", "#<strDocumentNumber>")
  Shared strFileName As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strFileName", "#<strFileName>")
  Shared strKeywords As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strKeywords", "#<strKeywords>")
  Shared strManager As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strManager", "#<strManager>")
  Shared strMaterial As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strMaterial", "#<strMaterial>")
  Shared strProjectName As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strProjectName", "#<strProjectName>")
  Shared strRevisionNumber As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strRevisionNumber", "#<strRevisionNumber>")
  Shared strSubject As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strSubject", "#<strSubject>")
  Shared strSystemDate As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strSystemDate", "#<strSystemDate>")
  Shared strTitle As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strTitle", "#<strTitle>")
  Shared strUser As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strUser", "#<strUser>")

  Shared strPhDensity As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhDensity", "#<strPhDensity>")
  Shared strPhAccuracy As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhAccuracy", "#<strPhAccuracy>")
  Shared strPhMass As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhMass", "#<strPhMass>")
  Shared strPhVolume As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhVolume", "#<strPhVolume>")
  Shared strPhArea As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhArea", "#<strPhArea>")
  Shared strPhBeadDensity As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strPhBeadDensity", "#<strPhBeadDensity>")

  ''' <summary>
  ''' Column indexes of the main drawing-header table, valid both for tables built from NewOrgTables
  ''' and for those from OrganizerReaderOld.
  ''' </summary>
  Public Enum DHColNames
    Number = 0
    Name = 1
    TextList = 2
    Type = 3
    Character = 4
    OptionalMandatory = 5
    FileProperty = 6
    ExtProgram = 7
    Contents = 8
  End Enum

  ''' <summary>
  ''' Column indexes of the second drawing-header table.
  ''' </summary>
  Public Enum DHColNamesSecond
    Number = 0
    Name = 1
    Contents = 2
  End Enum

  ''' <summary>
  ''' Result of GetTypeOfProperty; FillDrawingHeaderAndHistory writes only Standard, CAD and Custom.
  ''' </summary>
  Public Enum PropertyTypes
    Empty = 0
    Standard = 1
    CAD = 2
    Custom = 3
    Virtual = 4
  End Enum

  ''' <summary>
  ''' Stored as a Short in the XML options and as a number, 0 or other, in the ident-tagged form.
  ''' </summary>
  Public Enum FirstEditRowModes
    FirstUnderfillRow = 0
    FirstFullyEmptyRow = 1
  End Enum

  'Main group
  Private bActiveArch, bGenUser As Boolean
  ''' <summary>
  ''' Set by LoadFromClpb when the clipboard text differs from the last text SaveToClpb wrote.
  ''' </summary>
  Private bIsClpbChanged As Boolean

  ''' <summary>
  ''' Counts mirrored from the tables after each load; SaveToBuffer writes the rows, columns and
  ''' revisions counts but takes items and lists from the tables themselves.
  ''' </summary>
  Private orgItemsCount, orgItemsCountSecond, orgListsCount, orgRowsCount, orgColumnsCount, _
  orgArchRevsCount, orgArchRevsCountSecond As Short
  Private orgGenProgram, orgGenParameter, orgGenFolder, orgVersion, orgVersionLastSaved As String


  ''' <summary>
  ''' Working tables: drawing header, history archive and listbox items of the main configuration,
  ''' plus name/contents and history of the second one.
  ''' </summary>
  Private pDrawingHeader, pArchive, pListBoxes, pDrawingHeaderSecond, pArchiveSecond As DataTable

  'Options
  Private bExposeHistory, bAscendingOrder, bDoNotFillExt, bTakeOverFileName, bShowEdit, bShowDelete, _
          bImportHistory, bRegisterInDB As Boolean
  Private eFirstEditRowMode As FirstEditRowModes

  ''' <summary>
  ''' Prefixes every message with 'Doc.', so a message reads like 'Doc.OR.ReadConfig.NoItems: ...'.
  ''' </summary>
  Public Class OrganizerException
    Inherits Exception
    Public Sub New(ByVal str As String)
      MyBase.New("Doc." & str)
    End Sub
  End Class

#End Region

#Region "Properties"

  ''' <summary>
  ''' Reports the shared flag, so it describes the last buffer loaded by any instance.
  ''' </summary>
  Public ReadOnly Property NewBuffer() As Boolean
    Get
      Return bNewBuffer
    End Get
  End Property

  ''' <summary>
  ''' The count properties only store numbers; setting them resizes no table, and LoadFromBuffer
  ''' overwrites them.
  ''' </summary>
  Public Property ItemsCount() As Short
    Get
      Return orgItemsCount
    End Get
    Set(ByVal Value As Short)
      orgItemsCount = Value
    End Set
  End Property

  Public Property ItemsCountSecond() As Short
    Get
      Return orgItemsCountSecond
    End Get
    Set(ByVal Value As Short)
      orgItemsCountSecond = Value
    End Set
  End Property

  Public Property ListsCount() As Short
    Get
      Return orgListsCount
    End Get
    Set(ByVal Value As Short)
      orgListsCount = Value
    End Set
  End Property

  Public Property RowsCount() As Short
    Get
      Return orgRowsCount
    End Get
    Set(ByVal Value As Short)
      orgRowsCount = Value
    End Set
  End Property

  Public Property ColumnsCount() As Short
    Get
      Return orgColumnsCount
    End Get
    Set(ByVal Value As Short)
      orgColumnsCount = Value
    End Set
  End Property

  Public Property ArchRevsCount() As Short
    Get
      Return orgArchRevsCount
    End Get
    Set(ByVal Value As Short)
      orgArchRevsCount = Value
    End Set
  End Property

  Public Property GenProgram() As String
    Get
      Return orgGenProgram
    End Get
    Set(ByVal Value As String)
      orgGenProgram = Value
    End Set
  End Property

  Public Property GenParameter() As String
    Get
      Return orgGenParameter
    End Get
    Set(ByVal Value As String)
      orgGenParameter = Value
    End Set
  End Property

  Public Property GenFolder() As String
    Get
      Return orgGenFolder
    End Get
    Set(ByVal Value As String)
      orgGenFolder = Value
    End Set
  End Property

  Public Property Version() As String
    Get
      Return orgVersion
    End Get
    Set(ByVal Value As String)
      orgVersion = Value
    End Set
  End Property

  ''' <summary>
  ''' Set to the running application's product version by SaveToBuffer and read back from the XML;
  ''' empty after a load through OrganizerReaderOld.
  ''' </summary>
  Public Property VersionLastSaved() As String
    Get
      Return orgVersionLastSaved
    End Get
    Set(ByVal Value As String)
      orgVersionLastSaved = Value
    End Set
  End Property

  Public Property ActiveArch() As Boolean
    Get
      Return bActiveArch
    End Get
    Set(ByVal Value As Boolean)
      bActiveArch = Value
    End Set
  End Property

  Public Property GenUser() As Boolean
    Get
      Return bGenUser
    End Get
    Set(ByVal Value As Boolean)
      bGenUser = Value
    End Set
  End Property

  Public Property DrawingHeader() As DataTable
    Get
      Return pDrawingHeader
    End Get
    Set(ByVal Value As DataTable)
      pDrawingHeader = Value
      ' A table assigned with only eight columns gets the Contents column appended so
      ' DHColNames.Contents is valid; the assigned table itself is then changed in place by
      ' KillDBNull.
      If pDrawingHeader.Columns.Count = 8 Then
        pDrawingHeader.Columns.Add(AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionContents", "#<strCaptionContents>"), GetType(System.String))
      End If
      KillDBNull(pDrawingHeader)
    End Set
  End Property

  Public Property Archive() As DataTable
    Get
      Return pArchive
    End Get
    Set(ByVal Value As DataTable)
      pArchive = Value
      KillDBNull(pArchive)
    End Set
  End Property

  Public Property ListBoxes() As DataTable
    Get
      Return pListBoxes
    End Get
    Set(ByVal Value As DataTable)
      pListBoxes = Value
      KillDBNull(pListBoxes)
    End Set
  End Property

  Public Property DrawingHeaderSecond() As DataTable
    Get
      Return pDrawingHeaderSecond
    End Get
    Set(ByVal Value As DataTable)
      pDrawingHeaderSecond = Value
      KillDBNull(pDrawingHeaderSecond)
    End Set
  End Property

  ''' <summary>
  ''' Replaced only by LoadFromBuffer(True); CompareBuffers and GetFilledArchiveRowsCount(True) read
  ''' it.
  ''' </summary>
  Public ReadOnly Property ArchiveSecond() As DataTable
    Get
      Return pArchiveSecond
    End Get
  End Property

  ''' <summary>
  ''' When True, FillDrawingHeaderAndHistory copies the latest history row into custom properties;
  ''' LoadFromBuffer sets it True when the stored value cannot be read.
  ''' </summary>
  Public Property ExposeHistory() As Boolean
    Get
      Return bExposeHistory
    End Get
    Set(ByVal Value As Boolean)
      bExposeHistory = Value
    End Set
  End Property

  Public Property AscendingOrder() As Boolean
    Get
      Return bAscendingOrder
    End Get
    Set(ByVal Value As Boolean)
      bAscendingOrder = Value
    End Set
  End Property

  Public Property DoNotFillExt() As Boolean
    Get
      Return bDoNotFillExt
    End Get
    Set(ByVal Value As Boolean)
      bDoNotFillExt = Value
    End Set
  End Property

  Public Property TakeOverFileName() As Boolean
    Get
      Return bTakeOverFileName
    End Get
    Set(ByVal Value As Boolean)
      bTakeOverFileName = Value
    End Set
  End Property

  Public Property ShowEdit() As Boolean
    Get
      Return bShowEdit
    End Get
    Set(ByVal Value As Boolean)
      bShowEdit = Value
    End Set
  End Property

  Public Property ShowDelete() As Boolean
    Get
      Return bShowDelete
    End Get
    Set(ByVal Value As Boolean)
      bShowDelete = Value
    End Set
  End Property

  Public Property FirstEditRowMode() As FirstEditRowModes
    Get
      Return eFirstEditRowMode
    End Get
    Set(ByVal Value As FirstEditRowModes)
      eFirstEditRowMode = Value
    End Set
  End Property

  Public Property ImportHistory() As Boolean
    Get
      Return bImportHistory
    End Get
    Set(ByVal Value As Boolean)
      bImportHistory = Value
    End Set
  End Property

  Public Property RegisterInDB() As Boolean
    Get
      Return bRegisterInDB
    End Get
    Set(ByVal Value As Boolean)
      bRegisterInDB = Value
    End Set
  End Property

  Public ReadOnly Property IsClpbChanged() As Boolean
    Get
      Return bIsClpbChanged
    End Get
  End Property

#End Region

#Region "Functions"

  ''' <summary>
  ''' Each instance gets its own template tables and empty working copies; the string buffers and
  ''' their format flags are shared.
  ''' </summary>
  Public Sub New()
    pOrganizerOld = New OrganizerReaderOld
    pOrgTables = NewOrgTables()
    pDrawingHeader = pOrgTables.DrawingHeader.Copy
    pArchive = pOrgTables.Archive.Copy
    pListBoxes = pOrgTables.ListBoxes.Copy
    pDrawingHeaderSecond = pOrgTables.DrawingHeaderSecond.Copy
    pArchiveSecond = pOrgTables.ArchiveSecond.Copy
    bRegisterInDB = True
  End Sub

  'Checks if the first fully-empty row in archive appears (only in cached table). Returns this row number

  Public Function GetFilledArchiveRowsCount(Optional ByVal bUseSecondBuffer As Boolean = False) As Short
    ' Returns the zero-based index of the first row whose columns from 1 on are all blank after
    ' trimming, which equals the number of rows above it; with no blank row the result is
    ' Rows.Count. Example: rows 0 and 1 hold values and row 2 is blank, so 2 is returned. Column 0
    ' is ignored.
    Dim pCur1, pCur2 As Integer

    If Not bUseSecondBuffer Then
      'Checking the History buffer.
      For pCur1 = 0 To pArchive.Rows.Count - 1
        For pCur2 = 1 To pArchive.Columns.Count - 1
          If Trim(pArchive.Rows(pCur1)(pCur2)) <> "" Then Exit For
        Next
        ' The inner loop ends with pCur2 equal to the column count only when no cell stopped it
        ' early.
        If pCur2 = pArchive.Columns.Count Then Exit For
      Next
    Else
      'Checking history buffer, saved in clipboard
      For pCur1 = 0 To pArchiveSecond.Rows.Count - 1
        For pCur2 = 1 To pArchiveSecond.Columns.Count - 1
          If Trim(pArchiveSecond.Rows(pCur1)(pCur2)) <> "" Then Exit For
        Next
        If pCur2 = pArchiveSecond.Columns.Count Then Exit For
      Next
    End If

    Return CShort(pCur1)

  End Function

  ' Reads the organizer's configuration from the document's fileproperty and converts it to SMAP6.Organizer object
  Public Sub ReadConfiguration(ByRef pFileDoc As FileDocument)

    ' Each stage must succeed before the next: the property must hold text, the text must decode,
    ' and the parsed configuration must contain at least one drawing-header row; each failure
    ' throws its own OrganizerException.
    If LoadFromFile(pFileDoc) Then

      If DecodeBuffer() Then

        LoadFromBuffer()
        If orgItemsCount = 0 Then Throw New OrganizerException("OR.ReadConfig.NoItems: No items in Organizer configuration.")

      Else

        Throw New OrganizerException("OR.ReadConfig.Invalid: The Organizer configuration is invalid.")

      End If

    Else

      Throw New OrganizerException("OR.ReadConfig.NoConfig: The document does not contain any Organizer configuration.")

    End If

  End Sub

  ' Writes the configuration data from SMAP6.Organizer object to document's file properties
  Public Sub WriteConfiguration(ByRef pFileDoc As FileDocument)

    ' CodeBuffer must run between the two: plain XML reloaded from the custom property sets
    ' bNewBuffer True and, lacking the current header, reaches OrganizerReaderOld's DecodeBuffer,
    ' which rejects it for lacking that class's header.
    SaveToBuffer(False)
    CodeBuffer()

    If Not SaveToFile(pFileDoc) Then Throw New OrganizerException("OR.SaveConfig.Error: The Organizer configuration was not saved.")

  End Sub

  ' Checks if the configuration is valid, sets everything to new equivalents
  Public Function CheckConfiguration(ByRef pFileDoc As FileDocument, _
                                 ByRef pFileDocDefaultConfig As FileDocument) As Boolean

    ' Nothing assigns False, so the result is True only when the selected document's configuration
    ' loads and decodes; one taken from the default document returns False. Either way a buffer
    ' with bNewBuffer False is parsed and rewritten as XML in memory, not encoded and not saved.
    CheckConfiguration = Nothing

    If LoadFromFile(pFileDoc) AndAlso DecodeBuffer() Then
      CheckConfiguration = True
      If Not bNewBuffer Then LoadFromBuffer() : SaveToBuffer(False)
    ElseIf LoadFromFile(pFileDocDefaultConfig) AndAlso DecodeBuffer() Then
      If Not bNewBuffer Then LoadFromBuffer() : SaveToBuffer(False)
    Else
      Throw New OrganizerException("OR.CheckConfig.NoDefault: The Organizer configuration was found out neither in selected or in default document.")
    End If

  End Function

  ' Checks if the configuration is valid, sets everything to new equivalents
  Public Function CheckClearArchiveConfiguration(ByRef pFileDoc As FileDocument, _
                                                 ByRef pFileDocDefaultConfig As FileDocument) As Boolean

    ' Like CheckConfiguration, but always parses the buffer, blanks every history cell and
    ' rebuilds the XML, whatever its form; True only for the selected document.
    CheckClearArchiveConfiguration = Nothing

    If LoadFromFile(pFileDoc) AndAlso DecodeBuffer() Then
      LoadFromBuffer()
      ClearArchive()
      SaveToBuffer(False)
      CheckClearArchiveConfiguration = True
    ElseIf LoadFromFile(pFileDocDefaultConfig) AndAlso DecodeBuffer() Then
      LoadFromBuffer()
      ClearArchive()
      SaveToBuffer(False)
    Else
      Throw New OrganizerException("OR.CheckConfig.NoDefault: The Organizer configuration was found out neither in selected or in default document.")
    End If

  End Function

  ' Checks if the configuration is valid and saves loaded one into config buffer, then checks the validness
  ' if it has been saved successfully
  Public Function CheckSaveConfiguration(ByRef pFileDoc As FileDocument, _
                                         ByRef pFileDocDefaultConfig As FileDocument) As Boolean

    ' True when the selected document already holds a configuration that decodes; one with
    ' bNewBuffer False is converted and written back to it. Otherwise the default document's
    ' configuration is copied into the selected one.
    CheckSaveConfiguration = Nothing
    If LoadFromFile(pFileDoc) AndAlso DecodeBuffer() Then
      CheckSaveConfiguration = True
      If Not ConvertDecodedBufferAndSave(pFileDoc) Then
        Throw New OrganizerException("OR.CheckConfig.ErrSaveConfig: The Organizer configuration cannot be saved to select document.")
      End If
    ElseIf LoadFromFile(pFileDocDefaultConfig) Then
      ' Runs before DecodeBuffer, so for a default buffer with bNewBuffer True it does nothing,
      ' the still-encoded text is written to the selected document unchanged, and only then is it
      ' decoded in memory.
      ConvertDecodedBuffer()
      If Not SaveToFile(pFileDoc) Then
        Throw New OrganizerException("OR.CheckConfig.ErrSaveDefault: The Organizer configuration from default document cannot be saved to selected one.")
      ElseIf Not DecodeBuffer() Then
        Throw New OrganizerException("OR.CheckConfig.DefaultInvalid: The Organizer configuration in default document is invalid.")
      End If
    Else
      Throw New OrganizerException("OR.CheckConfig.NoDefault: The Organizer configuration was found out neither in selected or in default document.")
    End If

  End Function

  ' Reloads the config to new buffer and saves it to old one
  Public Sub ConvertDecodedBuffer()

    ' Only a buffer with bNewBuffer False is converted: parsed, rewritten as XML and encoded,
    ' which leaves sBuffer in the current encoded form and bNewBuffer True.
    If Not bNewBuffer Then
      LoadFromBuffer()
      SaveToBuffer(False)
      CodeBuffer()
    End If

  End Sub

  ' Reloads the config to new buffer and saves it to old one
  Public Function ConvertDecodedBufferAndSave(ByRef pFileDoc As FileDocument) As Boolean

    ' True when there was nothing to convert; otherwise the result of saving the converted buffer.
    ConvertDecodedBufferAndSave = True

    If Not bNewBuffer Then
      LoadFromBuffer()
      SaveToBuffer(False)
      CodeBuffer()
      ConvertDecodedBufferAndSave = SaveToFile(pFileDoc)
    End If

  End Function

  ' Disposes all history rows
  Public Sub ClearArchive()
    ' Blanks every cell from column 1 on, keeping the row count, the number column and each
    ' column's title and history property.
    Dim pCur1, pCur2 As Integer

    For pCur1 = 0 To pArchive.Rows.Count - 1
      For pCur2 = 1 To pArchive.Columns.Count - 1
        pArchive.Rows(pCur1)(pCur2) = ""
      Next
    Next
  End Sub

  ' Compares the old organizers own buffers or even its datatables. Synchronizes versions of configuration saved
  ' in document and saved in clipboard thus creating new consitent history.
  Public Sub CompareBuffers(Optional ByVal bWholeArchive As Boolean = False, _
                            Optional ByVal bLastRowArchive As Boolean = False, _
                            Optional ByVal bLoadSaveBuffers As Boolean = False)
    ' Copies data from the second configuration into the main one: contents of drawing-header rows
    ' with matching names, then optionally the last filled history row or the whole history,
    ' matching archive columns by ColumnName ignoring case and outer spaces. With bLoadSaveBuffers
    ' both buffers are parsed first and the main tables are written back to XML at the end,
    ' without encoding.
    Dim pCur1, pCur2, pCur, pCN As Integer
    Dim pRows() As DataRow
    Dim pRc As DataRow
    Dim sCaptionName As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionName", "#<strCaptionName>")

    If bLoadSaveBuffers Then LoadFromBuffer() : LoadFromBuffer(True) ' Loads from string buffer to organizer's objects

    For Each pRc In pDrawingHeader.Rows
      ' The name column's ColumnName is the localized caption in both tables, and single quotes
      ' are doubled to keep the filter literal valid; only the first match is used.
      pRows = pDrawingHeaderSecond.Select(sCaptionName & " = '" & Replace(CStr(pRc(DHColNames.Name)), "'", "''") & "'")
      If pRows.Length Then pRc(DHColNames.Contents) = pRows(0)(DHColNamesSecond.Contents)
    Next

    If bLastRowArchive Then
      ' Index of the last filled row of the second archive; -1 when it has none, which skips the
      ' copy.
      pCur = GetFilledArchiveRowsCount(True) - 1
      If pCur >= Nothing Then
        ' The target is the first empty row of this archive, or a new row when every row is filled.
        pCN = GetFilledArchiveRowsCount()
        ' KillDBNull turns the new row's cells into empty strings before they are assigned or
        ' trimmed later.
        If pCN = pArchive.Rows.Count Then pArchive.Rows.Add(pArchive.NewRow) : KillDBNull(pArchive)
        For pCur2 = 1 To pArchive.Columns.Count - 1
          For pCur1 = 1 To pArchiveSecond.Columns.Count - 1
            ' A main column with no same-named column in the second archive ends the inner loop
            ' with pCur1 equal to the column count and gets the localized no-value text; example:
            ' main columns A and B and second column B give A the no-value text and B the copied
            ' cell.
            If UCase(Trim(pArchive.Columns(pCur2).ColumnName)) = UCase(Trim(pArchiveSecond.Columns(pCur1).ColumnName)) Then
              pArchive.Rows(pCN)(pCur2) = pArchiveSecond.Rows(pCur)(pCur1)
              Exit For
            End If
          Next
          If pCur1 = pArchiveSecond.Columns.Count Then pArchive.Rows(pCN)(pCur2) = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strNoHistoryValue", "#<strNoHistoryValue>")
        Next
      End If
    End If

    If bWholeArchive Then
      ClearArchive()
      ' Compares all columns' names and fills table with new content
      For pCur2 = 1 To pArchive.Columns.Count - 1
        ' Rows are copied by position; second-archive rows beyond the main archive's last row are
        ' dropped, and GoTo skip moves on to the next main column.
        For pCur1 = 1 To pArchiveSecond.Columns.Count - 1
          If UCase(Trim(pArchive.Columns(pCur2).ColumnName)) = UCase(Trim(pArchiveSecond.Columns(pCur1).ColumnName)) Then
            For pCur = 0 To pArchiveSecond.Rows.Count - 1
              If pCur > pArchive.Rows.Count - 1 Then GoTo skip
              pArchive.Rows(pCur)(pCur2) = pArchiveSecond.Rows(pCur)(pCur1)
            Next
            Exit For
          End If
        Next
skip:
      Next
    End If

    If bLoadSaveBuffers Then SaveToBuffer(False) ' Saves to string buffer from organizer's objects

  End Sub

  ' This sets the one cell of datatable pDrawingHeader - Returns reference to item of new table
  Public Sub SetDrawingHeaderItem(ByVal sValue As String, ByVal Row As Short, ByVal Column As Short)

    ' Row is the zero-based position in pDrawingHeader, Column a DHColNames value.
    pDrawingHeader.Rows(Row)(Column) = sValue

  End Sub

  ''' <summary>
  ''' Collects the property names offered for the drawing header: one per index the CAD manager
  ''' returns, looked up in Cache.StdProperties, then the six physical-property strings.
  ''' </summary>
  Public Function GetSetOfProperties() As Microsoft.VisualBasic.Collection
    Dim pColl As New Microsoft.VisualBasic.Collection
    Dim pCol As Microsoft.VisualBasic.Collection
    Dim pCur As Integer

    pCol = CadServer.CADMan.GetAll_PropertyNames
    ' The Visual Basic Collection is one-based, hence 1 To Count.
    For pCur = 1 To pCol.Count
      pColl.Add(Cache.StdProperties(CInt(pCol(pCur))).Name)
    Next

    pColl.Add(strPhDensity)
    pColl.Add(strPhAccuracy)
    pColl.Add(strPhMass)
    pColl.Add(strPhVolume)
    pColl.Add(strPhArea)
    pColl.Add(strPhBeadDensity)

    Return pColl

  End Function

  ' Buffers loaded buffer to second one
  Public Sub CopyBufferToSecondOne()

    ' Copies only the text and its format flag; the second buffer's loaded, decoded and buffered
    ' flags are not changed.
    bNewBufferSecond = bNewBuffer
    sBufferSecond = sBuffer

  End Sub

  ' Gets pointer to extendedly parsed file property in the OrganizerReader class.
  Public Function GetTypeOfProperty(ByVal sProperty As String, ByRef eProperty As Integer) As PropertyTypes
    ' Compares the trimmed name with the localized property strings in turn and returns the
    ' category, with an id in eProperty: a StdFileProperty value for standard names, a
    ' CadDocProperty value for CAD names, fixed numbers for the organizer-only names, and 0 for
    ' blank and custom names.
    Dim sTemp As String

    sTemp = Trim(sProperty)
    If sTemp = strTitle Then 'Simple watch on standard properties
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Title
    ElseIf sTemp = strSubject Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Subject
    ElseIf sTemp = strAuthor Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Author
    ElseIf sTemp = strManager Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Manager
    ElseIf sTemp = strCompany Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Company
    ElseIf sTemp = strCategory Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Category
    ElseIf sTemp = strKeywords Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Keywords
    ElseIf sTemp = strComments Then
      GetTypeOfProperty = PropertyTypes.Standard : eProperty = StdFileProperty.Comments
    ElseIf sTemp = strDocumentNumber Then 'Simple watch on CAD properties
      GetTypeOfProperty = PropertyTypes.CAD : eProperty = CadDocProperty.DocumentNumber
    ElseIf sTemp = strRevisionNumber Then
      GetTypeOfProperty = PropertyTypes.CAD : eProperty = CadDocProperty.RevisionNumber
    ElseIf sTemp = strProjectName Then
      GetTypeOfProperty = PropertyTypes.CAD : eProperty = CadDocProperty.ProjectName
    ElseIf sTemp = strMaterial Then
      GetTypeOfProperty = PropertyTypes.CAD : eProperty = CadDocProperty.Material
    ElseIf sTemp = strSystemDate Then 'These ones are virtual properties in organizer only and thus their enumeration not used
      GetTypeOfProperty = PropertyTypes.Virtual : eProperty = 4
    ElseIf sTemp = strUser Then
      GetTypeOfProperty = PropertyTypes.Virtual : eProperty = 3
    ElseIf sTemp = strFileName Then
      GetTypeOfProperty = PropertyTypes.Virtual : eProperty = 1
    ElseIf sTemp = Nothing Then
      ' In Visual Basic a string equals Nothing when it is empty, so a blank name lands here.
      GetTypeOfProperty = PropertyTypes.Empty : eProperty = 0
    Else 'Is user-defined property, this one is either found in buffer or will be exposed to buffer later
      GetTypeOfProperty = PropertyTypes.Custom : eProperty = 0
    End If

  End Function

  ' Deletes exposedly saved history in custom properties of the document. It is used on the conversion to the new
  ' configuration or the Organizer updating.
  Public Sub DeleteExposedHistory(ByVal pFileProp As PropMan)
    ' Removes every custom property whose name starts with '<' and ends with '>', the form
    ' ExposeCurrentHistoryRow writes. Names are collected first and deleted in a second pass, so
    ' the property collection is not changed while it is being enumerated.
    Dim pSc As New System.Collections.Specialized.StringCollection
    Dim pSe As System.Collections.Specialized.StringEnumerator
    Dim sCus As String
    Dim pPvT As PropValTwin

    For Each pPvT In pFileProp
      If pPvT.SmapTyp = TID.Custom AndAlso Mid(pPvT.Name, 1, 1) = "<" AndAlso Mid(pPvT.Name, Len(pPvT.Name), 1) = ">" Then
        pSc.Add(pPvT.Name)
      End If
    Next

    pSe = pSc.GetEnumerator
    While pSe.MoveNext
      sCus = pSe.Current
      pFileProp.DeleteCustom(sCus)
    End While

  End Sub

  ' Returns valid state of vonfiguration buffer and its decoding state. If the second one is not selected,
  ' function checks the availability of the second configuration from another file.
  Public Function ConfigIsLoadedDecoded(Optional ByVal bUseSecondBuffer As Boolean = False) As Boolean

    ' LoadFromString sets both flags True; LoadFromFile sets Loaded and clears Decoded until
    ' DecodeBuffer runs.
    If Not bUseSecondBuffer Then
      Return bIsConfigLoaded And bIsConfigDecoded
    Else
      Return bIsConfigLoadedSecond And bIsConfigDecodedSecond
    End If

  End Function

#End Region

#Region "Save/Load Buffers and Documents ..."

  ' Saves the organizer's data into string buffer in xml syntax for further saving the file to document
  Public Sub SaveToBuffer(ByVal bOnlyAdmin As Boolean)
    ' Rebuilds sBuffer from scratch as XML of a new OrgConfig dataset: named drawing-header rows
    ' with their listbox items and default, every archive column with its non-blank cells, then
    ' one row each of archive options, generators, options and versions. Display strings go back
    ' to ids through Delocalize. With bOnlyAdmin the history is cleared first, in the working
    ' table too.
    Dim pOrgConfig As New OrgConfig
    Dim pCur1, pCur2, pCur3, pCtr As Integer
    Dim drDH, drA As DataRow
    Dim drD As DataRow
    Dim bFound As Boolean
    Dim pXmlDoc As System.Xml.XmlDocument
    Dim iHistoryProperty As Integer

    sBuffer = ""

    With pOrgConfig

      ' pCtr is the zero-based position of each row, counted for unnamed rows as well, because
      ' listbox columns are looked up by that position.
      pCtr = -1
      For Each drD In pDrawingHeader.Rows
        pCtr += 1
        ' Rows with a blank name are not saved, and neither are their listbox items.
        If Trim(drD(DHColNames.Name)) <> "" Then
          'Start row to basis datatable
          iHistoryProperty = Delocalize(pOrgTables.TextLists, drD(DHColNames.TextList))
          ' A property name not in the properties table delocalizes to 0; only then is the text
          ' itself stored as the custom property name, otherwise that field is empty. A blank
          ' character field is stored as 0.
          pCur3 = Delocalize(pOrgTables.Properties, drD(DHColNames.FileProperty))
          drDH = .DrawingHeader.AddDrawingHeaderRow( _
                                                    drD(DHColNames.Name), _
                                                    CShort(iHistoryProperty), _
                                                    Delocalize(pOrgTables.Types, drD(DHColNames.Type)), _
                                                    CShort(IIf((CStr(drD(DHColNames.Character)) <> ""), drD(DHColNames.Character), 0)), _
                                                    Delocalize(pOrgTables.Optionals, drD(DHColNames.OptionalMandatory)), _
                                                    CShort(pCur3), _
                                                    CType(IIf(pCur3 = Nothing, drD(DHColNames.FileProperty), ""), String), _
                                                    drD(DHColNames.ExtProgram), _
                                                    drD(DHColNames.Contents) _
                                                    )
          '...and write listbox items, in cases when a listbox is used
          If iHistoryProperty = 1 Or iHistoryProperty = 2 Then
            ' Items are read from the top until the first blank cell, so a gap ends the list. A
            ' missing listbox column raises inside the Try and that row's items and default are
            ' skipped.
            Try
              ' The default item is written only when the column carries extended properties; its
              ' value is read under orgDefaultItemKey.
              If pListBoxes.Columns(CType(pCtr, String)).ExtendedProperties.Count > Nothing Then
                .ListBoxesDefaults.AddListBoxesDefaultsRow( _
                                                          drDH, _
                                                          pListBoxes.Columns(CType(pCtr, String)).ExtendedProperties.Item(orgDefaultItemKey) _
                                                        )
              End If
              For pCur2 = Nothing To pListBoxes.Rows.Count - 1
                drA = pListBoxes.Rows(pCur2)
                If Trim(drA(CType(pCtr, String))) = "" Then Exit For
                .ListBoxes.AddListBoxesRow( _
                                          drDH, _
                                          drA(CType(pCtr, String)) _
                                          )
              Next
            Catch ex As Exception
              'nothing
            End Try
          End If
        End If
      Next drD

      'Now history of documents, titled with their names
      drD = Nothing

      If bOnlyAdmin Then ClearArchive()
      ' Column 0 of the archive is the row number and is not saved.
      For pCur1 = 1 To pArchive.Columns.Count - 1
        drD = .ArchiveHeader.AddArchiveHeaderRow( _
                                                  pArchive.Columns(pCur1).Caption, _
                                                  Delocalize(pOrgTables.Properties, _
                                                  CType(pArchive.Columns(pCur1).ExtendedProperties.Item(orgHistoryPropertyKey), String)) _
                                                  )
        ' Each non-blank cell is stored with its row position so GetHistoryInformation can put it
        ' back into the same row; blank cells are not written.
        For pCur2 = Nothing To pArchive.Rows.Count - 1
          If Trim(pArchive.Rows(pCur2)(pCur1)) <> "" Then
            .Archive.AddArchiveRow(drD, CType(pCur2, Short), CStr(pArchive.Rows(pCur2)(pCur1)))
          End If
        Next
      Next
      'Version
      orgVersionLastSaved = Windows.Forms.Application.ProductVersion
      'Now rows and generators
      .ArchiveOptions.AddArchiveOptionsRow(bActiveArch, orgRowsCount, orgColumnsCount, orgArchRevsCount)
      .Generators.AddGeneratorsRow(bGenUser, orgGenProgram, orgGenParameter, orgGenFolder)
      .Options.AddOptionsRow(bAscendingOrder, bDoNotFillExt, bTakeOverFileName, bShowEdit, bShowDelete, _
                             CType(eFirstEditRowMode, Short), bImportHistory, bRegisterInDB, bExposeHistory)
      .Versions.AddVersionsRow(orgVersion, orgVersionLastSaved)
      '...and all this puts into OrganizerReader (xml file)...
      pXmlDoc = New System.Xml.XmlDocument
      pXmlDoc.PreserveWhitespace = False 'Removes all whitespaces in dataset text'
      pXmlDoc.LoadXml(.GetXml)
      ' sBuffer now holds unencoded XML, the form LoadFromBuffer parses directly.
      sBuffer = pXmlDoc.OuterXml
    End With

    Try
      pOrgConfig.Dispose()
    Catch
      'nothing
    Finally
      pOrgConfig = Nothing
    End Try

    ' bNewBuffer True also keeps ConvertDecodedBuffer from converting this buffer again.
    bNewBuffer = True

  End Sub

  ' Reads the organizer's data from buffer to the class properties
  Public Sub LoadFromBuffer(Optional ByVal bUseSecondBuffer As Boolean = Nothing)
    ' Parses the selected buffer as XML into a typed OrgConfig and maps it onto the working tables
    ' and fields; on any exception the whole load is redone by OrganizerReaderOld from the same
    ' shared buffer, overwriting whatever the XML path had already set. For the second buffer only
    ' names, contents and history are taken.
    Dim pOrgConfig As OrgConfig
    Dim pXmlDataDoc As System.Xml.XmlDataDocument

    If Not bUseSecondBuffer Then
      Try
        pOrgConfig = New OrgConfig
        pXmlDataDoc = New System.Xml.XmlDataDocument(pOrgConfig)
        ' No XmlResolver, so external resources referenced by the text are not fetched.
        pXmlDataDoc.XmlResolver = Nothing
        pXmlDataDoc.LoadXml(sBuffer)
        pOrgConfig = pXmlDataDoc.DataSet

        ' GetDHInformation replaces pDrawingHeader and pListBoxes; the counts below are taken from
        ' them, and column 0 of the listbox table is the number column, hence minus 1.
        GetDHInformation(pOrgConfig, pDrawingHeader, pListBoxes)
        orgItemsCount = pDrawingHeader.Rows.Count
        orgListsCount = pListBoxes.Columns.Count - 1
        ' SaveToBuffer writes one row to each of these tables; it is read at index 0 (Nothing),
        ' and a missing row raises and triggers the fallback.
        bActiveArch = pOrgConfig.ArchiveOptions(Nothing).Activated
        orgRowsCount = CType(pOrgConfig.ArchiveOptions(Nothing).RowsCount, Short)
        orgColumnsCount = CType(pOrgConfig.ArchiveOptions(Nothing).ColumnsCount, Short)
        ' orgArchRevsCount must be set before GetHistoryInformation, which uses it for the number
        ' of archive rows.
        orgArchRevsCount = CType(pOrgConfig.ArchiveOptions(Nothing).ArchRevsCount, Short)
        GetHistoryInformation(pOrgConfig, pArchive)
        bGenUser = pOrgConfig.Generators(Nothing).User
        orgGenProgram = pOrgConfig.Generators(Nothing).Program
        orgGenParameter = pOrgConfig.Generators(Nothing).Parameter
        orgGenFolder = pOrgConfig.Generators(Nothing).Folder
        orgVersion = pOrgConfig.Versions(Nothing).Created
        orgVersionLastSaved = pOrgConfig.Versions(Nothing).LastSaved
        bAscendingOrder = pOrgConfig.Options(Nothing).AscendingOrder
        bDoNotFillExt = pOrgConfig.Options(Nothing).DoNotFillExt
        bTakeOverFileName = pOrgConfig.Options(Nothing).TakeOverFileName
        bShowEdit = pOrgConfig.Options(Nothing).ShowEdit
        bShowDelete = pOrgConfig.Options(Nothing).ShowDelete
        eFirstEditRowMode = CType(pOrgConfig.Options(Nothing).FirstEditRowMode, FirstEditRowModes)
        bImportHistory = pOrgConfig.Options(Nothing).ImportHistory
        bRegisterInDB = pOrgConfig.Options(Nothing).RegisterInDB
        ' Read in its own Try so a configuration whose value cannot be read defaults to True
        ' instead of falling back to the other parser.
        Try
          bExposeHistory = pOrgConfig.Options(Nothing).ExposeHistory
        Catch ex As Exception
          bExposeHistory = True
        End Try
        bIsConfigBuffered = True
      Catch ex As Exception
        ' if something goes wrong with new XmlOrganizer, try it with old one
        pOrganizerOld.LoadFromBuffer(bUseSecondBuffer)
        ' These getters rebuild the tables from the arrays OrganizerReaderOld just filled.
        pDrawingHeader = pOrganizerOld.DrawingHeader
        pListBoxes = pOrganizerOld.ListBoxes
        pArchive = pOrganizerOld.Archive
        orgItemsCount = pDrawingHeader.Rows.Count
        bActiveArch = pOrganizerOld.ActiveArch
        orgRowsCount = CType(pOrganizerOld.RowsCount, Short)
        orgColumnsCount = CType(pOrganizerOld.ColumnsCount, Short)
        orgArchRevsCount = CType(pOrganizerOld.ArchRevsCount, Short)
        orgListsCount = pListBoxes.Columns.Count - 1
        bGenUser = pOrganizerOld.GenUser
        orgGenProgram = pOrganizerOld.GenProgram
        orgGenParameter = pOrganizerOld.GenParameter
        orgGenFolder = pOrganizerOld.GenFolder
        orgVersion = pOrganizerOld.Version
        ' The forms parsed by OrganizerReaderOld carry no last-saved version, and ExposeHistory
        ' defaults to True.
        orgVersionLastSaved = ""
        bAscendingOrder = pOrganizerOld.AscendingOrder
        bDoNotFillExt = pOrganizerOld.DoNotFillExt
        bTakeOverFileName = pOrganizerOld.TakeOverFileName
        bShowEdit = pOrganizerOld.ShowEdit
        bShowDelete = pOrganizerOld.ShowDelete
        eFirstEditRowMode = pOrganizerOld.FirstEditRowMode
        bImportHistory = pOrganizerOld.ImportHistory
        bRegisterInDB = pOrganizerOld.RegisterInDB
        bExposeHistory = True
        bIsConfigBuffered = True
      End Try
    Else
      'load second configuration from clipboard to create the history
      Try
        pOrgConfig = New OrgConfig
        pXmlDataDoc = New System.Xml.XmlDataDocument(pOrgConfig)
        pXmlDataDoc.XmlResolver = Nothing
        pXmlDataDoc.LoadXml(sBufferSecond)
        pOrgConfig = pXmlDataDoc.DataSet

        ' orgArchRevsCountSecond is set before GetHistory2Information, which sizes the second
        ' archive from it.
        GetDH2Information(pOrgConfig, pDrawingHeaderSecond)
        orgItemsCountSecond = pDrawingHeaderSecond.Rows.Count
        orgArchRevsCountSecond = CType(pOrgConfig.ArchiveOptions(Nothing).ArchRevsCount, Short)
        GetHistory2Information(pOrgConfig, pArchiveSecond)
        bIsConfigBufferedSecond = True
      Catch ex As Exception
        ' if something goes wrong with new XmlOrganizer, try it with old one
        pOrganizerOld.LoadFromBuffer(bUseSecondBuffer)
        pDrawingHeaderSecond = pOrganizerOld.DrawingHeaderSecond
        orgItemsCountSecond = pDrawingHeaderSecond.Rows.Count
        pArchiveSecond = pOrganizerOld.ArchiveSecond
        ' Here the revision count is taken from the rows built, not from a stored count.
        orgArchRevsCountSecond = CType(pArchiveSecond.Rows.Count, Short)
        bIsConfigBufferedSecond = True
      End Try
    End If

    Try
      ' Disposal errors are ignored.
      pOrgConfig.Dispose()
    Catch
      'nothing
    End Try

  End Sub

  ' Writes file string buffer into document file properties
  Public Function SaveToFile(ByRef pFileDoc As FileDocument, Optional ByVal bFillDrawingHeader As Boolean = False, _
                             Optional ByVal bDFTIsOutOfDate As Boolean = False) As Boolean

    ' Writes sBuffer as it stands into the Organizer custom property, so it must already be
    ' encoded by CodeBuffer for DecodeBuffer to accept it on reload; with bFillDrawingHeader the
    ' drawing-header contents and latest history row are also copied into file properties. Any
    ' exception gives False.
    SaveToFile = True

    Try
      If pFileDoc.File_PropsLoaded = False Then pFileDoc.File_ReadProps(True) ' Loads data from file
      pFileDoc.Properties.NewCustom(OrganizerPropertyName, sBuffer)
      If bFillDrawingHeader Then FillDrawingHeaderAndHistory(pFileDoc)
      SaveToFile = pFileDoc.File_WriteProps() ' Saves data to file
    Catch
      SaveToFile = False
    End Try

  End Function

  ' Reads file property string into string buffer from document file properties
  Public Function LoadFromFile(ByRef pFileDoc As FileDocument, Optional ByVal bUseSecondBuffer As Boolean = Nothing) As Boolean
    ' Reads the Organizer custom property; if that throws, the Format property is used instead and
    ' the buffer is marked not new, which sends text without the current header to the
    ' separator-delimited parsing. Returns True when the text is not blank; either way it replaces
    ' the selected buffer and clears its decoded and buffered flags.
    Dim sFormat, sBufferLoaded As String
    Dim bNew, bOK As Boolean

    Try
      pFileDoc.File_ReadProps(False)
      sBufferLoaded = pFileDoc.Properties.Custom(OrganizerPropertyName)
      bOK = True
    Catch ex As Exception
      Try
        sBufferLoaded = pFileDoc.Properties.Format : bOK = False
      Catch
      End Try
    Finally
      ' Trim of Nothing gives an empty string, so a failed read returns False.
      LoadFromFile = Not (Trim(sBufferLoaded) = "")
    End Try

    If Not bUseSecondBuffer Then
      bIsConfigLoaded = LoadFromFile : bIsConfigDecoded = False : bIsConfigBuffered = False
      sBuffer = sBufferLoaded : bNewBuffer = bOK
    Else
      bIsConfigLoadedSecond = LoadFromFile : bIsConfigDecodedSecond = False : bIsConfigBufferedSecond = False
      sBufferSecond = sBufferLoaded : bNewBufferSecond = bOK
    End If

  End Function

  ' Saves both of strings buffers of this class, in depencence of selected one.
  Public Function SaveToString(Optional ByVal bUseSecondBuffer As Boolean = Nothing) As String

    ' Returns the selected buffer in whatever state the last operation left it: encoded, decoded
    ' or plain XML.
    If Not bUseSecondBuffer Then
      SaveToString = sBuffer
    Else
      SaveToString = sBufferSecond
    End If

  End Function

  ' Loads string buffers of this class from strings bypassed in function parameters.
  Public Sub LoadFromString(ByVal sCodedBuffer As String, ByVal bBufferIsNew As Boolean, Optional ByVal bUseSecondBuffer As Boolean = Nothing)

    ' Marks the text as loaded and decoded without running DecodeBuffer, so it is expected in
    ' decoded form, such as SaveToString returns after DecodeBuffer; bBufferIsNew plays the part
    ' of bNewBuffer.
    If Not bUseSecondBuffer Then
      bIsConfigLoaded = True : bIsConfigDecoded = True : bIsConfigBuffered = False
      sBuffer = sCodedBuffer : bNewBuffer = bBufferIsNew
    Else
      bIsConfigLoadedSecond = True : bIsConfigDecodedSecond = True : bIsConfigBufferedSecond = False
      sBufferSecond = sCodedBuffer : bNewBufferSecond = bBufferIsNew
    End If

  End Sub

#End Region

#Region "Buffer Encoding, Decoding and check"

  ' Codes buffer
  Public Sub CodeBuffer()
    Dim pCur, pCur2 As Integer
    Dim sHelp As String

    ' Moves each character within its block of 256 positions and prefixes the header. Position p
    ' goes to (p \ 256) * 256 + ((p Mod 256) Xor ((p \ 256 + 1) * &H39 Mod 256)) + 1; example: p =
    ' 1 gives 1 Xor 57 = 56, target 57. The output is padded with spaces to whole 256-character
    ' blocks, always longer than the text.
    sHelp = Space((Len(sBuffer) \ 256) * 256 + 256)
    For pCur = 1 To Len(sBuffer)
      pCur2 = (pCur \ 256) * 256 + ((pCur Mod 256) Xor (((pCur \ 256) + 1) * &H39 Mod 256)) + 1
      Mid$(sHelp, pCur2, 1) = Mid$(sBuffer, pCur, 1)
    Next pCur
    sBuffer = orgHeader & sHelp

  End Sub

  ' Decodes buffer and returns true if it is valid
  Public Function DecodeBuffer(Optional ByVal bUseSecondBuffer As Boolean = Nothing) As Boolean
    ' Text starting with the current header is stripped of it and the CodeBuffer move is undone by
    ' reading each position back from where CodeBuffer put it; any other text goes to
    ' OrganizerReaderOld. Blank text returns False. No content check runs for the current header,
    ' so bad XML surfaces only in LoadFromBuffer.
    Dim pCur, pCur2 As Integer
    Dim bHelp As Boolean = False
    Dim sHelp As String

    If Not bUseSecondBuffer Then
      'Perform the checks on the coded buffer
      If Trim(sBuffer) <> "" Then
        ' Its just the header - that lead identifies plain text type
        If Left$(sBuffer, 30) = orgHeader Then
          'Remove header, we didnt need it.
          sBuffer = Mid$(sBuffer, 31)

          sHelp = Space((Len(sBuffer) \ 256) * 256 + 256)
          For pCur = 1 To Len(sBuffer)
            pCur2 = (pCur \ 256) * 256 + ((pCur Mod 256) Xor (((pCur \ 256) + 1) * &H39 Mod 256)) + 1
            Mid$(sHelp, pCur, 1) = Mid$(sBuffer, pCur2, 1)
          Next pCur
          sBuffer = sHelp
          bHelp = True
        Else
          bHelp = pOrganizerOld.DecodeBuffer(bUseSecondBuffer)
        End If
      End If
      ' Buffered is cleared because the tables no longer match the text until LoadFromBuffer runs.
      bIsConfigDecoded = bHelp : bIsConfigBuffered = False
    Else
      'Perform the checks on the coded buffer
      If Trim(sBufferSecond) <> "" Then
        ' Its just the header - that lead identifies plain text type
        If Left$(sBufferSecond, 30) = orgHeader Then
          'Remove header, we didnt need it.
          sBufferSecond = Mid$(sBufferSecond, 31)

          sHelp = Space((Len(sBufferSecond) \ 256) * 256 + 256)
          For pCur = 1 To Len(sBufferSecond)
            pCur2 = (pCur \ 256) * 256 + ((pCur Mod 256) Xor (((pCur \ 256) + 1) * &H39 Mod 256)) + 1
            Mid$(sHelp, pCur, 1) = Mid$(sBufferSecond, pCur2, 1)
          Next pCur
          sBufferSecond = sHelp
          bHelp = True
        Else
          bHelp = pOrganizerOld.DecodeBuffer(bUseSecondBuffer)
        End If
      End If
      bIsConfigDecodedSecond = bHelp : bIsConfigBufferedSecond = False
    End If

    Return bHelp

  End Function

  ' Saves the configuration of the history from table to clipboard.
  Public Sub SaveToClpb(ByVal sFileName As String)
    ' Writes a flat text record to the clipboard: the localized file-name label and the given file
    ' name, then name and contents of each second drawing-header row with a non-blank name, every
    ' field followed by ';'. Semicolons inside values become '|@|' so LoadFromClpb can split on
    ' ';' and restore them.
    Dim pRows As DataRow
    Dim sD As String = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strFileNameOrg", "#<strFileNameOrg>") & ";" & sFileName & ";"

    For Each pRows In pDrawingHeaderSecond.Rows
      If Trim(pRows(1)) <> "" Then
        sD = sD & Replace(pRows(1), ";", "|@|") & ";" & Replace(pRows(2), ";", "|@|") & ";"
      End If
    Next

    Clipboard.SetDataObject(sD, True)
    ' Kept so LoadFromClpb can tell whether the clipboard text has changed since this call.
    sBufferClpb = sD

  End Sub

  ' Loads the configuration to buffer and in the tables, reading it from clipboard.
  Public Sub LoadFromClpb()
    ' Replaces the second buffer with clipboard text and rebuilds pDrawingHeaderSecond from it as
    ' name/contents pairs; the label and file name written by SaveToClpb become the first pair.
    ' The second buffer is marked not new.
    Dim pRw As DataRow
    Dim pCur, pCtr As Integer
    Dim pBuffers() As String

    ' A clipboard failure leaves an empty buffer.
    Try
      Dim dataobj As IDataObject = Clipboard.GetDataObject()
      If dataobj.GetDataPresent(DataFormats.Text) Then sBufferSecond = CStr(dataobj.GetData(DataFormats.Text))
    Catch
      sBufferSecond = ""
    End Try

    bIsClpbChanged = sBufferClpb <> sBufferSecond
    bNewBufferSecond = False

    ' A trailing ';' is ensured so the pair count comes out right; example: 'A;f;N1;C1' becomes
    ' 'A;f;N1;C1;', Split gives five parts with UBound 4, and (4 + 1) \ 2 = 2 rows, (A, f) and
    ' (N1, C1).
    If Len(sBufferSecond) <> Nothing Then If Mid(sBufferSecond, Len(sBufferSecond), 1) <> ";" Then sBufferSecond = sBufferSecond & ";"
    pBuffers = Split(sBufferSecond, ";")
    orgItemsCountSecond = CShort((UBound(pBuffers) + 1) \ 2)

    ' The table is rebuilt from the template on every call.
    pDrawingHeaderSecond = pOrgTables.DrawingHeaderSecond.Copy
    For pCur = 1 To orgItemsCountSecond
      pRw = pDrawingHeaderSecond.NewRow
      pRw(0) = CStr(pCur)
      pRw(1) = IIf(Replace(pBuffers(pCur * 2 - 2), "|@|", ";") IsNot Nothing, Replace(pBuffers(pCur * 2 - 2), "|@|", ";"), "")
      If UBound(pBuffers) >= pCur * 2 - 1 Then
        pRw(2) = IIf(Replace(pBuffers(pCur * 2 - 1), "|@|", ";") IsNot Nothing, Replace(pBuffers(pCur * 2 - 1), "|@|", ";"), "")
      End If
      pDrawingHeaderSecond.Rows.Add(pRw)
    Next

  End Sub

#End Region

#Region "Buffer datatables grabbing"

  ' Returns Organizer's text table. Organizer contains listboxes that hold different text sets, so
  'ListBoxes - text table holds the sets. Here is a preset for these sets.
  Private Function NewOrgTables() As OrgTables
    ' Builds the template and lookup tables: drawing-header columns renamed to localized captions
    ' with empty-string defaults, 99 empty listbox rows, and lookup rows for text lists, types,
    ' optionals and properties in a fixed order that Delocalize and the FindBy lookups rely on.
    Dim pCur As Integer
    Dim sHelp() As String

    Dim sOneSet() As String = New String() _
            {AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionName", "#<strCaptionName>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionTextList", "#<strCaptionTextList>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionType", "#<strCaptionType>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionCharacter", "#<strCaptionCharacter>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionOptional", "#<strCaptionOptional>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionProperty", "#<strCaptionProperty>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionExtProgram", "#<strCaptionExtProgram>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionContents", "#<strCaptionContents>")}
    Dim sSecondSet() As String = {AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionName", "#<strCaptionName>"), _
             AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionContents", "#<strCaptionContents>")}

    Dim pNT As New OrgTables

    With pNT
      'First table of tables - organizer.drawingheader
      For pCur = Nothing To .DrawingHeader.Columns.Count - 1
        .DrawingHeader.Columns(pCur).ColumnName = sOneSet(pCur)
        .DrawingHeader.Columns(pCur).Caption = sOneSet(pCur)
        ' Column 0, the row number, keeps its own settings; all others reject DBNull and default
        ' to an empty string.
        If pCur <> Nothing Then
          .DrawingHeader.Columns(pCur).AllowDBNull = False
          .DrawingHeader.Columns(pCur).DefaultValue = ""
        End If
      Next

      'second table of tables - organizer.drawingheadersecond
      For pCur = Nothing To .DrawingHeaderSecond.Columns.Count - 1
        .DrawingHeaderSecond.Columns(pCur).ColumnName = sSecondSet(pCur)
        .DrawingHeaderSecond.Columns(pCur).Caption = sSecondSet(pCur)
        If pCur <> Nothing Then
          .DrawingHeaderSecond.Columns(pCur).AllowDBNull = False
          .DrawingHeaderSecond.Columns(pCur).DefaultValue = ""
        End If
      Next

      'third table of tables - organizer.listboxes
      .ListBoxes.Columns(0).ColumnName = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>")
      .ListBoxes.Columns(0).Caption = AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance("strCaptionNumber", "#<strCaptionNumber>")
      ' These 99 rows are the fixed item slots GetDHInformation fills and SaveToBuffer reads.
      For pCur = 1 To orgMaxListboxItems : .ListBoxes.Rows.Add(.ListBoxes.NewListBoxesRow) : Next

      'fourth table of tables - organizer.textlists
      .TextLists.AddTextListsRow(strTextbox)
      ' Text-list rows follow the order of the private TextLists enum.
      .TextLists.AddTextListsRow(strListbox)
      .TextLists.AddTextListsRow(strListboxEdit)
      .TextLists.AddTextListsRow(strTextboxLocked)
      .TextLists.AddTextListsRow(strTextboxUnique)

      'fifth table of tables - organizer.types
      .Types.AddTypesRow(strText)
      .Types.AddTypesRow(strDate)
      .Types.AddTypesRow(strNumber)

      'sixth table of tables - organizer.optionals
      .Optionals.AddOptionalsRow(strOptional)
      .Optionals.AddOptionalsRow(strMandatory)

      'seventh table of tables - organizer.properties
      .Properties.AddPropertiesRow(strAuthor)
      .Properties.AddPropertiesRow(strCategory)
      .Properties.AddPropertiesRow(strComments)
      .Properties.AddPropertiesRow(strCompany)
      .Properties.AddPropertiesRow(strDocumentNumber)
      .Properties.AddPropertiesRow(strFileName)
      .Properties.AddPropertiesRow(strKeywords)
      .Properties.AddPropertiesRow(strManager)
      .Properties.AddPropertiesRow(strMaterial)
      .Properties.AddPropertiesRow(strProjectName)
      .Properties.AddPropertiesRow(strRevisionNumber)
      .Properties.AddPropertiesRow(strSubject)
      .Properties.AddPropertiesRow(strSystemDate)
      .Properties.AddPropertiesRow(strTitle)
      .Properties.AddPropertiesRow(strUser)
      .Properties.AddPropertiesRow(strPhDensity)
      .Properties.AddPropertiesRow(strPhAccuracy)
      .Properties.AddPropertiesRow(strPhMass)
      .Properties.AddPropertiesRow(strPhVolume)
      .Properties.AddPropertiesRow(strPhArea)
      .Properties.AddPropertiesRow(strPhBeadDensity)

    End With
  
    Return pNT
  
  End Function

  ' Updates table pDrawingHeader and pListBoxes according to information about Drawingheader and listboxes,
  ' the old option recieved.
  Private Sub GetDHInformation(ByVal pOrgConfig As OrgConfig, ByRef pDH As DataTable, ByRef pLB As DataTable)
    ' Replaces both tables with fresh template copies and adds one row per XML drawing-header row,
    ' turning stored ids back into localized strings; an id that is missing or has no lookup row
    ' falls back to id 0, and an unknown property id to the stored custom property name. Listbox
    ' items go into a column named by the row's ID_DH.
    Dim pCur As Short
    Dim pRows() As DataRow
    Dim pCol As DataColumn
    Dim pOld, pNew As DataRow

    'First we lead the drawingheader with listboxes items to tables
    pDH = pOrgTables.DrawingHeader.Copy : pLB = pOrgTables.ListBoxes.Copy
    For Each pOld In pOrgConfig.DrawingHeader.Rows
      pNew = pDH.NewRow
      pNew(DHColNames.Name) = pOld.Item("Name")
      Dim listID As Short
      Try
        ' A text list that cannot be converted falls back to id 0, and listID stays 0 for the
        ' listbox test below.
        listID = CShort(pOld.Item("TextList"))
        pNew(DHColNames.TextList) = pOrgTables.TextLists.FindByID_TextList(listID).Item(1)
      Catch
        listID = 0
        pNew(DHColNames.TextList) = pOrgTables.TextLists.FindByID_TextList(0).Item(1)
      End Try
      Try
        pNew(DHColNames.Type) = pOrgTables.Types.FindByID_Type(CShort(pOld.Item("Type"))).Item(1)
      Catch
        pNew(DHColNames.Type) = pOrgTables.Types.FindByID_Type(0).Item(1)
      End Try
      ' A character value of 0 shows as an empty cell, the reverse of SaveToBuffer storing a blank
      ' as 0.
      pNew(DHColNames.Character) = CType(IIf(CShort(pOld.Item("Character")) <> Nothing, CStr(pOld.Item("Character")), ""), String)
      Try
        pNew(DHColNames.OptionalMandatory) = pOrgTables.Optionals.FindByID_Optional(CShort(pOld.Item("Optional"))).Item(1)
      Catch
        pNew(DHColNames.OptionalMandatory) = pOrgTables.Optionals.FindByID_Optional(0).Item(1)
      End Try
      Try
        pNew(DHColNames.FileProperty) = pOrgTables.Properties.FindByID_Prop(CShort(pOld.Item("Property"))).Item(1)
      Catch
        pNew(DHColNames.FileProperty) = pOld.Item("PropertyCustom")
      End Try
      pNew(DHColNames.ExtProgram) = pOld.Item("ExtProgram")
      pNew(DHColNames.Contents) = pOld.Item("Content")
      pDH.Rows.Add(pNew)

      'Creating new column in listboxes datatable here
      pRows = pOld.GetChildRows("ListboxItems")
      ' Up to 99 items are copied and the remaining slots set empty; items beyond 99 are dropped.
      ' A row with text-list id 1 or 2 but no items still gets an empty column.
      If pRows.Length > Nothing Then
        pCol = pLB.Columns.Add(CStr(pOld.Item("ID_DH")))
        For pCur = 0 To orgMaxListboxItems - 1
          If pCur <= UBound(pRows) Then
            pLB.Rows(pCur)(pCol) = pRows(pCur).Item("LBItem")
          Else
            pLB.Rows(pCur)(pCol) = ""
          End If
        Next
        pCol = Nothing
      ElseIf listID = 1 Or listID = 2 Then 'in edit and normal listbox cases
        pLB.Columns.Add(CStr(pOld.Item("ID_DH")))
      End If

      'Setting up the listbox default value
      pRows = pOld.GetChildRows("ListboxDefaults")
      If pRows.Length > Nothing Then
        Try
          ' The default is dropped when no column exists for the row or the key is already
          ' present.
          pLB.Columns(CStr(pOld.Item("ID_DH"))).ExtendedProperties.Add(orgDefaultItemKey, pRows(Nothing).Item("Default"))
        Catch ex As Exception
        End Try
      End If

    Next
    pNew = Nothing : pRows = Nothing
  End Sub

  ' Updates table pHistory according to information about History the old option recieved.
  Private Sub GetHistoryInformation(ByVal pOrgConfig As OrgConfig, ByRef pArch As DataTable)
    ' Creates orgArchRevsCount blank rows, then one column per XML archive header with its cells
    ' placed by stored row number. Each column also receives its history property name under
    ' orgHistoryPropertyKey, empty when the id has no lookup row. Two headers with the same name
    ' make Columns.Add throw, which sends the whole load to OrganizerReaderOld.
    Dim pCur, pCtr As Integer
    Dim pRows() As DataRow
    Dim pCol As DataColumn
    Dim sPropertyName As String
    Dim pOld, pNew As DataRow

    pArch = pOrgTables.Archive.Copy
    For pCur = 1 To orgArchRevsCount
      pArch.Rows.Add(pArch.NewRow)
    Next

    For Each pOld In pOrgConfig.ArchiveHeader.Rows
      'Add a column to archive table
      pCol = pArch.Columns.Add(CStr(pOld.Item("Name")))
      'Fill it now
      pRows = pOld.GetChildRows("ArchiveItems")
      If pRows.Length > Nothing Then
        For pCtr = Nothing To UBound(pRows)
          ' Rows at or beyond the count are dropped; example: with 3 revisions, ID_Row 0 to 2 are
          ' placed and ID_Row 3 is ignored.
          If CShort(pRows(pCtr)("ID_Row")) < orgArchRevsCount Then
            pArch.Rows(CInt(pRows(pCtr)("ID_Row")))(pCol) = pRows(pCtr)("Content")
          End If
        Next
      End If
      'Now insert the history property from that column into the saved config
      Try
        sPropertyName = pOrgTables.Properties.FindByID_Prop(CType(pOld.Item("Property"), Short))(1)
      Catch ex As Exception
        sPropertyName = ""
      Finally
        ' In Finally so every column gets the key, even when the lookup fails.
        pCol.ExtendedProperties.Add(orgHistoryPropertyKey, sPropertyName)
      End Try
    Next
    KillDBNull(pArch)
    pNew = Nothing : pCol = Nothing : pRows = Nothing
  End Sub

  ' Updates table pDrawingHeader and pListBoxes according to information about Drawingheader and listboxes,
  ' the old option recieved.
  Private Sub GetDH2Information(ByVal pOrgConfig As OrgConfig, ByRef pDH As DataTable)
    ' Keeps only name and contents of each XML drawing-header row.
    Dim pOld, pNew As DataRow

    'First we lead the drawingheader with listboxes items to tables
    pDH = pOrgTables.DrawingHeaderSecond.Copy
    For Each pOld In pOrgConfig.DrawingHeader.Rows
      pNew = pDH.NewRow
      pNew(DHColNamesSecond.Name) = pOld.Item("Name")
      pNew(DHColNamesSecond.Contents) = pOld.Item("Content")
      pDH.Rows.Add(pNew)
    Next
    pNew = Nothing
  End Sub

  ' Updates table pHistory according to information about History the old option recieved.
  Private Sub GetHistory2Information(ByVal pOrgConfig As OrgConfig, ByRef pArch As DataTable)
    ' Same as GetHistoryInformation, sized by orgArchRevsCountSecond and filling the second
    ' archive.
    Dim pCur, pCtr As Integer
    Dim pRows() As DataRow
    Dim pCol As DataColumn
    Dim sPropertyName As String
    Dim pOld, pNew As DataRow

    pArch = pOrgTables.ArchiveSecond.Copy
    For pCur = 1 To orgArchRevsCountSecond
      pArch.Rows.Add(pArch.NewRow)
    Next

    For Each pOld In pOrgConfig.ArchiveHeader.Rows
      'Add a column to archive table
      pCol = pArch.Columns.Add(CStr(pOld.Item("Name")))
      'Fill it now
      pRows = pOld.GetChildRows("ArchiveItems")
      If pRows.Length > Nothing Then
        For pCtr = Nothing To UBound(pRows)
          If CShort(pRows(pCtr)("ID_Row")) < orgArchRevsCountSecond Then
            pArch.Rows(CInt(pRows(pCtr)("ID_Row")))(pCol) = pRows(pCtr)("Content")
          End If
        Next
      End If
      'Now insert the history property from that column into the saved config
      Try
        sPropertyName = pOrgTables.Properties.FindByID_Prop(CType(pOld.Item("Property"), Short))(1)
      Catch ex As Exception
        sPropertyName = ""
      Finally
        pCol.ExtendedProperties.Add(orgHistoryPropertyKey, sPropertyName)
      End Try
    Next
    KillDBNull(pArch)
    pNew = Nothing : pCol = Nothing : pRows = Nothing
  End Sub

  ' Localization function, returns identifier to New configuration according to old one.
  Private Function Delocalize(ByVal pSourceTable As DataTable, ByVal sSearchKey As String) As Short
    ' Finds the lookup row whose Name equals the display string and returns its first column as
    ' the id; single quotes are doubled so the filter stays valid, e.g. it's becomes 'it''s'.
    ' Returns 0 when nothing matches.
    Dim pCopyRows() As DataRow = pSourceTable.Select("Name = '" & Replace(sSearchKey, "'", "''") & "'")

    If pCopyRows.Length Then
      Return CType(pCopyRows(Nothing).Item(0), Short)
    Else
      Return Nothing
    End If
  End Function

  ' Changes all db-null's to empty ones and saves the DataTable
  Private Shared Sub KillDBNull(ByRef pTable As DataTable)
    ' Replaces every DBNull cell with an empty string so later code can Trim and concatenate cells
    ' without null checks; the table is changed in place.
    Dim pRc As DataRow
    Dim pCur As Integer

    For Each pRc In pTable.Rows
      For pCur = Nothing To pTable.Columns.Count - 1
        If pRc(pCur) Is DBNull.Value Then pRc(pCur) = ""
      Next
    Next

  End Sub
#End Region

#Region "Writing history and property to document"

  ' Fills doc's history information into the file properties out of drawing header table content. Is used
  '  in workflow mode.
  Private Sub FillDrawingHeaderAndHistory(ByRef pFileDoc As FileDocument)
    ' Writes each named drawing-header row's contents into the file property its FileProperty
    ' names, by category: standard, CAD or custom. Organizer-only and blank property names are
    ' skipped, and an error on one row does not stop the others.
    Dim pCur As Integer
    Dim pDr As DataRow

    '*****Archive Management*****
    For Each pDr In pDrawingHeader.Rows
      If Trim(pDr(DHColNames.Name)) <> "" Then

        Try
          Select Case GetTypeOfProperty(pDr(DHColNames.FileProperty), pCur)
            Case PropertyTypes.Standard : SetPropByDH(pFileDoc, pDr, pCur)
            Case PropertyTypes.CAD : SetPropByDH(pFileDoc, pDr, pCur, CStr(pDr(DHColNames.FileProperty)))
            Case PropertyTypes.Custom : SetPropByDH(pFileDoc, pDr, CStr(pDr(DHColNames.FileProperty)))
          End Select
        Catch ex As Exception
          'file property problem
        End Try

      End If
    Next pDr

    'Exposing History custom property, if selected
    If bExposeHistory Then ExposeCurrentHistoryRow(pFileDoc.Properties)

  End Sub

  ' Sets a file property according to drawing header information about it's name
  Private Sub SetPropByDH(ByRef pFileDoc As FileDocument, ByRef pRow As DataRow, _
                          ByVal eProperty As Integer)

    ' Blank contents leave the property unchanged.
    If CStr(pRow(DHColNames.Contents)) <> "" Then
      pFileDoc.Properties.Std(CType(eProperty, FILE_ID)) = CStr(pRow(DHColNames.Contents))
    End If

  End Sub

  ' Sets a custom file property according to drawing header information about it's name
  Private Sub SetPropByDH(ByRef pFileDoc As FileDocument, ByRef pRow As DataRow, _
                          ByVal sProperty As String)

    ' Blank contents leave the custom property unchanged; otherwise it is created or overwritten
    ' under the given name.
    If CStr(pRow(DHColNames.Contents)) <> "" Then
      pFileDoc.Properties.NewCustom(sProperty, CStr(pRow(DHColNames.Contents)))
    End If

  End Sub

  ' Sets a CAD file property according to drawing header information about it's name
  Private Sub SetPropByDH(ByRef pFileDoc As FileDocument, ByRef pRow As DataRow, _
                          ByVal eCADProperty As Integer, ByVal sCADProperty As String)

    ' When the CAD property cannot be set, the value is stored as a custom property under its
    ' display name instead.
    If CStr(pRow(DHColNames.Contents)) <> "" Then
      Try
        pFileDoc.Properties.Cad(CType(eCADProperty, CAD_ID)) = CStr(pRow(DHColNames.Contents))
      Catch ex As Exception
        pFileDoc.Properties.NewCustom(sCADProperty, CStr(pRow(DHColNames.Contents)))
      End Try
    End If

  End Sub

  ' Exposes current history row into custom property of document
  Private Sub ExposeCurrentHistoryRow(ByVal pFileProp As PropMan)
    ' Finds the last history row with any content and writes each column's value to a custom
    ' property named '<caption>', the form DeleteExposedHistory removes. When no row has content
    ' and LoadFromBuffer has parsed the configuration, all such properties are deleted instead.
    Dim pCur1, pCur2 As Integer
    Dim sCaption As String

    ' Stops at the first row whose concatenated cells are blank; if none is, the loop ends at
    ' Rows.Count.
    For pCur1 = Nothing To pArchive.Rows.Count - 1
      sCaption = ""
      For pCur2 = 1 To pArchive.Columns.Count - 1
        sCaption = sCaption & CStr(pArchive.Rows(pCur1)(pCur2))
      Next
      If Trim(sCaption) = "" Then Exit For
    Next
    ' Steps back to the last filled row; example: rows 0 and 1 filled and row 2 blank give 1, and
    ' a blank first row or an empty table gives -1.
    pCur1 -= 1

    If pCur1 >= Nothing Then
      For pCur2 = 1 To pArchive.Columns.Count - 1
        pFileProp.NewCustom("<" & pArchive.Columns(pCur2).Caption & ">", CStr(pArchive.Rows(pCur1)(pCur2)))
      Next
    End If
    'delete all exposed data from custom properties if no history exists but should be empty
    If bIsConfigBuffered AndAlso pCur1 = -1 Then DeleteExposedHistory(pFileProp)

  End Sub

#End Region

#End Region

End Class
