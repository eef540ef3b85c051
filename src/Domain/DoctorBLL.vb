Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The doctors.</summary>
    Public Class DoctorBLL

        ''' <summary>
        ''' The criteria fields this method accepts, matched ignoring case, mapped to their columns:
        ''' "docode" or "DoCode" both become do_code.
        ''' </summary>
        Private Shared ReadOnly Columns As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"DoCode", "do_code"}}

        ''' <summary>The doctors that meet every condition of the criteria.</summary>
        Public Function Retrieve(ByVal crit As Criteria) As List(Of DoctorDto)
            ' Starting with WHERE true lets every condition be appended as " AND ..."; with no
            ' criteria, all doctors are returned.
            Dim sql As String = "SELECT sac_alias, doc_name, doc_qualification FROM doctor WHERE true"
            Dim values As New List(Of Object)
            For Each item As String() In crit.Items
                ' Any unmapped field or any operator other than "=" throws, so only mapped column
                ' names and "=" are ever joined into the SQL text.
                If Not Columns.ContainsKey(item(0)) OrElse item(1) <> "=" Then
                    Throw New ArgumentException("Unknown condition: " & item(0) & " " & item(1))
                End If
                ' The value goes in as a parameter: DoCode = "D01" gives "WHERE true AND do_code =
                ' @p0" with values {"D01"}, and a second condition would use @p1.
                sql &= " AND " & Columns(item(0)) & " " & item(1) & " @p" & values.Count
                values.Add(item(2))
            Next
            Dim doctors As New List(Of DoctorDto)
            For Each row As DataRow In GetTable(sql, values.ToArray).Rows
                doctors.Add(New DoctorDto With {.Salutation = row("sac_alias"), .DocName = row("doc_name"), .DocQualification = row("doc_qualification")})
            Next
            Return doctors
        End Function

    End Class
End Namespace
