' Stand-in for the ImportPnWProfile library, which can't be had here. It reads a profile file
' (.pnwx): an XML file whose tables (three in a real profile) DataSet.ReadXml infers from the
' elements; Equipment, with the columns component and count, is the one the program reads.
Namespace Global.ImportPnWProfile
    Public Class ImportPnWProfile
        Private m_FileName As String
        Private m_Equipment As DataTable

        Public Sub New(ByVal file_name As String)
            m_FileName = file_name
        End Sub

        Public Sub ImportProfile()
            Dim ds As New DataSet
            ds.ReadXml(m_FileName)
            m_Equipment = ds.Tables("Equipment")
            If m_Equipment Is Nothing Then Throw New InvalidOperationException(m_FileName & " holds no Equipment table")
        End Sub

        ' The profile's equipment: component and count.
        Public ReadOnly Property Equipment As DataTable
            Get
                Return m_Equipment
            End Get
        End Property
    End Class
End Namespace
