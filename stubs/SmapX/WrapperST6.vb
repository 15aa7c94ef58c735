' Stand-in for the SmapX wrapper for the CAD system (class AlleVia.SmapX.SolidEdge.WrapperST6), the
' other program that PFCOM (010) hands its jobs to where HKLM\SOFTWARE\SMAP6 UseSmapX names the
' wrapper's assembly. Only what PFCOM calls on the path of its file registration is here: the
' settings of a SMAP site, read from the site's own Settings.xml and given back as the names and
' values of SMAP6.Base.Settings' properties.
Imports System.Reflection
Imports System.Xml.Linq
Imports SMAP6.Base

Namespace AlleVia.SmapX.SolidEdge

    Public Class WrapperST6
        Private ReadOnly m_Data As New List(Of KeyValuePair(Of String, Object))

        ''' <summary>
        ''' Reads the settings of a SMAP folder (empty: the folder the licence client keeps): 0 when they
        ''' were read, 2 when they could not be.
        ''' </summary>
        Public Function LoadSettings(ByVal SMAPFolder As String) As Integer
            If SMAPFolder = "" Then SMAPFolder = New Licensing.LicenseClient().SMAPFolder
            Dim values As XElement
            Try
                values = XElement.Load(IO.Path.Combine(SMAPFolder, Settings.FILE_NAME)).Element("Values")
            Catch ex As Exception
                Return 2
            End Try
            If values Is Nothing Then Return 2
            m_Data.Clear()
            For Each e As XElement In values.Elements
                Dim p As PropertyInfo = GetType(Settings).GetProperty(e.Name.LocalName, BindingFlags.Public Or BindingFlags.Static)
                If p Is Nothing OrElse Not p.CanWrite Then Continue For
                Dim t As Type = p.PropertyType
                m_Data.Add(New KeyValuePair(Of String, Object)(p.Name, If(t.IsEnum, [Enum].Parse(t, e.Value), Convert.ChangeType(e.Value, t, Globalization.CultureInfo.InvariantCulture))))
            Next
            m_Data.Add(New KeyValuePair(Of String, Object)("SMAPFolder", SMAPFolder))
            Return 0
        End Function

        ''' <summary>The settings last read, as pairs of a property name of SMAP6.Base.Settings and its value.</summary>
        Public Function GetSettingsData() As IEnumerable(Of KeyValuePair(Of String, Object))
            Return m_Data
        End Function
    End Class
End Namespace
