' Stand-in for the licence client of the SMAP6 products (SMAP6.Base.Licensing): it holds the
' SMAP folder the client keeps for the programs, and it refuses every licence.
Imports Microsoft.Win32

Namespace SMAP6.Base.Licensing

    Public Enum LIC_PRODUCTS
        LP_PM_GENERAL = 1
        LP_PM_ACCESS = 2
        LP_PM_PROCIDX = 3
        ADVANCED = 4
    End Enum

    Public Class LicenseClient
        Private Const KEY As String = "Software\SMAP6\Licensing"
        Private m_SMAPFolder As String = ""

        Public Sub New()
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KEY)
                If k IsNot Nothing Then m_SMAPFolder = CStr(k.GetValue("SMAPFolder", ""))
            End Using
        End Sub

        Public Property SMAPFolder() As String
            Get
                Return m_SMAPFolder
            End Get
            Set(ByVal value As String)
                m_SMAPFolder = value
            End Set
        End Property

        Public Sub SaveSMAPFolder()
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KEY)
                k.SetValue("SMAPFolder", m_SMAPFolder)
            End Using
        End Sub

        ''' <summary>No licence is ever granted here.</summary>
        Public Function GetLicense(ByVal product As LIC_PRODUCTS, ByVal bWait As Boolean) As Boolean
            Return False
        End Function

        ''' <summary>Nothing is held, so there is nothing to give back.</summary>
        Public Sub ReleaseLicense()
        End Sub

        ''' <summary>The licensed product: none (0).</summary>
        Public ReadOnly Property Product() As LIC_PRODUCTS
            Get
                Return CType(0, LIC_PRODUCTS)
            End Get
        End Property

        ''' <summary>A catalogue id that names a product is that product; any other is the general one.</summary>
        Public Shared Function TranslateCatalogID2Product(ByVal catalogID As Integer) As LIC_PRODUCTS
            If [Enum].IsDefined(GetType(LIC_PRODUCTS), catalogID) Then Return CType(catalogID, LIC_PRODUCTS)
            Return LIC_PRODUCTS.LP_PM_GENERAL
        End Function
    End Class
End Namespace
