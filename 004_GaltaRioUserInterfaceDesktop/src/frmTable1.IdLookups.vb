' Two lookup helpers for the table form. GetNIds gathers the distinct values of one column of the
' shared global data view into a comma-separated string. GetGID takes a table of NId, Field_Name
' and GID rows and returns the GID for one id and field, either whole or one segment of a key
' joined with "_{#}_".
Imports RIDEUtility.RenameSheet
Imports GaltaRio.Lib.DI_LibDA
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UIUtility
Imports GaltaRio.Lib.DI_LibBAL.Contents
Imports GaltaRio.Lib.DI_LibBAL.User.UserPermissions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Infragistics.Win.UltraWinGrid
Imports Lassalle.Flow


Partial Public Class frmTable1
    Inherits RTLForm

#Region " Methods "
    Private Function GetNIds(ByVal sColumnName As String) As String
        Dim sNId() As String = {[Global].goDataView.Rows(0)(sColumnName).ToString}
        ' If the first row's value is empty, the first non-null value is used instead; if there is
        ' none, the method returns "".
        If sNId(0) = "" Then
            If [Global].goDataView.Select(sColumnName & " is not NULL").Length > 0 Then
                sNId(0) = [Global].goDataView.Select(sColumnName & " is not NULL")(0)(sColumnName).ToString
            Else
                Return ""
            End If
        End If
        Dim rows() As DataRow
        Dim sReturn As String
        ' sKeys always quotes values for the NOT IN filter, whereas the returned list quotes only
        ' TIMEPERIOD values.
        Dim sKeys As String = "'" + sNId(0) + "'"
        If sColumnName = "TIMEPERIOD" Then
            sNId(0) = "'" + sNId(0) + "'"
        End If

        ' Each pass appends the first row whose value is not yet in sKeys, so the loop stops once
        ' every distinct value is collected; e.g. the column values A,B,A,C give "A,B,C".
        Do
            rows = [Global].goDataView.Select(sColumnName & " NOT IN (" & sKeys & ")")
            If rows.Length > 0 Then
                ReDim Preserve sNId(0 To sNId.Length)
                If sColumnName = "TIMEPERIOD" Then
                    sNId(sNId.Length - 1) = "'" & rows(0)(sColumnName) & "'"
                Else
                    sNId(sNId.Length - 1) = rows(0)(sColumnName)
                End If
                sKeys = sKeys & ",'" & rows(0)(sColumnName) & "'"

            End If
        Loop While rows.Length > 0

        Const Delim As String = ","

        sReturn = String.Join(Delim, sNId)
        sNId = Nothing
        rows = Nothing

        Return sReturn
    End Function

    Private Function GetGID(ByRef tblGIDs As DataTable, ByVal iNID As Integer, ByVal sField_Name As String, ByVal iColNo As Integer) As String
        Dim sGid() As String = {""}
        Dim sReturn As String = ""

        ' Cases 0 to 2 read NId as three ids joined by "_{#}_", match iNID in the first, middle or
        ' last position, and return that same position of the split GID; any other iColNo matches
        ' NId exactly.
        Select Case iColNo
            Case 0
                sGid = Split(tblGIDs.Select("NId LIKE '" & iNID & "_{#}*' AND Field_Name='" & sField_Name & "'")(0).Item("GID"), _
                         "_{#}_")
                sReturn = sGid(iColNo)

            Case 1
                sGid = Split(tblGIDs.Select("NId LIKE '*{#}_" & iNID & "_{#}*' AND Field_Name='" & sField_Name & "'")(0).Item("GID"), _
                         "_{#}_")
                sReturn = sGid(iColNo)

            Case 2
                sGid = Split(tblGIDs.Select("NId LIKE '*{#}_" & iNID & "' AND Field_Name='" & sField_Name & "'")(0).Item("GID"), _
                         "_{#}_")
                sReturn = sGid(iColNo)

            Case Else
                ' -1 means no id, so no query is made.
                If iNID = -1 Then
                    Return ""
                End If

                ' If no row matches, Select returns an empty array and indexing it throws, so the
                ' catch yields "".
                Try
                    sGid(0) = tblGIDs.Select("NId ='" & iNID & "' AND Field_Name='" & sField_Name & "'")(0).Item("GID")
                    sReturn = sGid(0)
                Catch ex As Exception
                    sReturn = ""
                End Try

        End Select
        sGid = Nothing

        Return sReturn
    End Function

#End Region

End Class
