''' <summary>The checks a SMAP6 program makes before it opens its window.</summary>
Public Class AppStarter

    ''' <summary>The oldest major version of the CAD system the SMAP6 programs work with (V20).</summary>
    Public Const MIN_CAD_VERSION As Integer = 20

    ''' <summary>
    ''' True when the CAD system answers with a supported version ("major.minor.…", major at least
    ''' MIN_CAD_VERSION). Unless bSilent, a failed check says why.
    ''' </summary>
    Public Shared Function CheckCADVersion(ByVal bSilent As Boolean) As Boolean
        Dim strVersion As String
        Try
            strVersion = CStr(CreateObject("SolidEdge.Application").Version)
        Catch ex As Exception
            If Not bSilent Then SharedLogBase.Log("The CAD system is not installed or does not answer: " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        Dim nMajor As Integer
        If Integer.TryParse(strVersion.Split("."c)(0), nMajor) AndAlso nMajor >= MIN_CAD_VERSION Then Return True
        If Not bSilent Then SharedLogBase.Log(String.Format("The CAD system's version {0} is not supported: version {1} or later is needed.", strVersion, MIN_CAD_VERSION), MsgBoxStyle.Exclamation)
        Return False
    End Function

    ''' <summary>
    ''' The licence gate: True only when the licence client grants the general licence (waiting for
    ''' it with bWait). A refusal is shown, naming the program, when bShowMessages.
    ''' </summary>
    Public Shared Function StartCheck(ByVal lic As LicenseClient, ByVal bShowMessages As Boolean, ByVal bWait As Boolean, ByVal productName As String) As Boolean
        If lic IsNot Nothing AndAlso lic.GetLicense(LIC_PRODUCTS.LP_PM_GENERAL, bWait) Then Return True
        If bShowMessages Then SharedLogBase.Log(productName & ": the licence service granted no licence, so the program does not start.", MsgBoxStyle.Exclamation)
        Return False
    End Function
End Class
