' Transfers piping-stream and BC-stream values of one variant to UGS. ReadPipStreamDEF must run
' first for a piping stream: it registers each CS name and returns the ids, which
' ReadPipStreamVals then uses by CS index when writing one value record per CS. ReadBCstream
' gathers every BC attribute of a variant into locals, marking absent numbers with -1, and writes
' them all in one UGS.BC_Add call.
Imports SMAP6.Base

Public Class UGSDBWriter
    Friend Shared Function ReadPipStreamDEF(ByVal xpip As PipingStream) As Integer()
        ' The result has one id per CS, in CS order, e.g. three CS rows give a three-element array
        ' indexed 0 to 2; with no CS rows it is empty.
        Dim arrRes(xpip.pps.CS.Count - 1) As Integer
        For i As Integer = 0 To xpip.pps.CS.Count - 1
            arrRes(i) = UGS.cs_Add(xpip.pps.CS(i).strName)
        Next
        Return arrRes
    End Function
    ''' <summary>
    ''' arrID must hold one entry per CS, as ReadPipStreamDEF returns; ipart is used as the variant
    ''' number in the row filter.
    ''' </summary>
    Friend Shared Sub ReadPipStreamVals(ByVal xpip As PipingStream, ByVal aGUID As String, ByVal arrID() As Integer, ByVal id_norm As Integer, ByVal ipart As Integer)

        Dim i, ict, icd, iio, isn As Integer
        Dim mval As Double
        Dim nValFormat As Integer
        Dim strdisp, stmUlt As String
        Dim attr As PipingStreamSet.AttrRow
        Dim nUnitClass As Integer
        Dim nUnit As Integer

        For i = 0 To xpip.pps.CS.Count - 1
            ' Each pass narrows the shared DefaultView to this variant and CS, e.g. ipart 2 and CS
            ' 1 give " iVar=2 AND iCS=1".
            xpip.pps.Var.DefaultView.RowFilter = " iVar=" & ipart & " AND iCS=" & i
            ' All locals are reset for each CS, so a missing attribute row does not carry over
            ' the previous CS's values.
            stmUlt = "#"
            mval = 0 : strdisp = Nothing : nUnit = 0 : nUnitClass = 0 : nValFormat = 0
            iio = 0 : ict = 0 : isn = 0
            icd = arrID(i)
            ' Each Var row sets the local for its attribute; if an attribute occurs twice the
            ' later row wins, and absent attributes keep the reset values.
            For j As Integer = 0 To xpip.pps.Var.DefaultView.Count - 1
                With xpip.pps.Var.DefaultView(j)
                    attr = xpip.pps.Attr.FindBystrAttr(CStr(.Item("strAttr")))
                    Select Case attr.strAttr
                        Case "IO"
                            iio = CInt(.Item("numVal"))
                        Case "CD"
                            ' The CD value goes through a PropItem to get its display text from
                            ' unit, unit class, format and raw values, while mval keeps the
                            ' number.
                            Dim pi As New PropItem
                            nUnit = attr.nUnit
                            pi.Unit = nUnit
                            nUnitClass = attr.nUnitClass
                            pi.UnitClass = nUnitClass
                            pi.nMultiValClass = MULTI_VAL_CLASS.VALF
                            nValFormat = CInt(.Item("nvalformat"))
                            pi.nValFormat = CInt(.Item("nvalformat"))
                            pi.strVal = CStr(.Item("strVal"))
                            pi.numVal = CDbl(.Item("numVal"))
                            strdisp = pi.strDisplayValue
                            mval = pi.numVal
                        Case "SN"
                            isn = CInt(.Item("numVal"))
                        Case "ET"
                            ict = CInt(.Item("numVal"))
                        Case "RT"
                            stmUlt = CStr(.Item("strval"))
                    End Select
                    ' The filter fixes iCS to i, so this reads the same id as arrID(i).
                    icd = arrID(CInt(.Item("iCS")))
                End With
            Next
            ' Written once per CS even when no Var rows matched, in which case zeros, Nothing
            ' display text and "#" are sent.
            UGS.cs_Add_Val(aGUID, icd, mval, strdisp, nUnit, nUnitClass, nValFormat, iio, ict, isn, stmUlt, id_norm)
        Next

    End Sub
    Friend Shared Sub ReadBCstream(ByVal xBC As BCStream, ByVal iVar As Integer, ByVal aguid As String, ByVal id_norm As Integer, ByVal catGUID As String)
        ' Every BC_ATTR value as an integer, so each attribute is looked up once for the variant.
        Dim bcarr() As Integer = CType([Enum].GetValues(GetType(BCStream.BC_ATTR)), Integer())
        Dim t7VarBLTD_SD, t7VarBLTD_C, t7VarBLTD_L, t7VarBLTD_W, t7VarBLTD_TX As Double
        Dim t7VarBLTD_TC As String
        Dim t7VarBLTD_HH, t7VarCND_HWC, t7VarCND_HWF, t7VarCND_FL_ID, t7VarCND_FL_OD, t7VarCND_FL_T, t7VarCND_FL_C As Double
        Dim t7VarCND_FL_F, t7VarVLE_HD, t7VarCND_FL_BT As Double
        Dim t7VarCND_FL_TC As String
        Dim bcRow As BCDataSet.VarRow
        ' -1 marks a numeric attribute with no row; the two text values stay Nothing when absent.
        t7VarBLTD_L = -1
        t7VarBLTD_W = -1 : t7VarCND_HWC = -1 : t7VarCND_HWF = -1
        t7VarBLTD_HH = -1 : t7VarCND_FL_OD = -1 : t7VarCND_FL_T = -1
        t7VarCND_FL_F = -1 : t7VarCND_FL_C = -1 : t7VarVLE_HD = -1
        t7VarCND_FL_BT = -1 : t7VarBLTD_SD = -1 : t7VarBLTD_C = -1
        t7VarBLTD_TX = -1 : t7VarCND_FL_ID = -1

        For Each enbc As BCStream.BC_ATTR In bcarr
            ' Looks up the row by variant and attribute; when no row is found, the defaults stay
            ' in place.
            bcRow = xBC.bcs.Var.FindByidVariantidAttr(iVar, enbc)
            If bcRow IsNot Nothing Then
                With bcRow
                    Select Case enbc
                        Case BCStream.BC_ATTR.B_HWC : t7VarCND_HWC = .numVal
                        Case BCStream.BC_ATTR.B_HWF : t7VarCND_HWF = .numVal
                        Case BCStream.BC_ATTR.BS_CA : t7VarBLTD_C = .numVal
                        Case BCStream.BC_ATTR.BS_HH : t7VarBLTD_HH = .numVal
                        Case BCStream.BC_ATTR.BS_L : t7VarBLTD_L = .numVal
                        Case BCStream.BC_ATTR.BS_SD : t7VarBLTD_SD = .numVal
                        ' Commas become dots, e.g. "0,5" becomes "0.5"; N_TC is handled the same
                        ' way.
                        Case BCStream.BC_ATTR.BS_TC : Try : t7VarBLTD_TC = .strVal.Replace(","c, "."c) : Catch ex As Exception : t7VarBLTD_TC = .strVal : End Try
                        Case BCStream.BC_ATTR.BS_TX : t7VarBLTD_TX = .numVal
                        Case BCStream.BC_ATTR.N_FD : t7VarCND_FL_F = .numVal
                        Case BCStream.BC_ATTR.N_T : t7VarCND_FL_BT = .numVal
                        Case BCStream.BC_ATTR.N_TC : Try : t7VarCND_FL_TC = .strVal.Replace(","c, "."c) : Catch ex As Exception : t7VarCND_FL_TC = .strVal : End Try
                        Case BCStream.BC_ATTR.N_WF : t7VarBLTD_W = .numVal
                        Case BCStream.BC_ATTR.S_HD : t7VarVLE_HD = .numVal
                        Case BCStream.BC_ATTR.W_CA : t7VarCND_FL_C = .numVal
                        Case BCStream.BC_ATTR.W_ID : t7VarCND_FL_ID = .numVal
                        Case BCStream.BC_ATTR.W_OD : t7VarCND_FL_OD = .numVal
                        Case BCStream.BC_ATTR.W_T : t7VarCND_FL_T = .numVal
                    End Select
                End With
            End If
        Next
        ' All collected values go out in one call, together with id_norm and catGUID.
        UGS.BC_Add(aguid, t7VarBLTD_SD, t7VarBLTD_L, t7VarVLE_HD, t7VarCND_HWF, t7VarCND_HWC, t7VarBLTD_C, t7VarBLTD_TX, t7VarBLTD_TC, t7VarBLTD_HH, t7VarCND_FL_ID, t7VarCND_FL_T, t7VarCND_FL_OD, t7VarCND_FL_C, t7VarCND_FL_BT, t7VarCND_FL_TC, t7VarBLTD_W, t7VarCND_FL_F, id_norm, catGUID)

    End Sub
End Class
