' Copies the first sheet of the active Excel workbook into an Access destination database as Data
' rows. Before that, it makes sure the sector, class chain, indicator, unit and subgroups
' described by moDESheetInfo exist, and links them through Indicator_Unit_Subgroup (IUS) and
' Indicator_Classifications_IUS rows. Every lookup follows one pattern: select the id by GUID or
' name, and if the result is 0, insert a row and read the new id back with SELECT @@IDENTITY on
' the same connection. The IUS ids gathered in iIUSNId are then used for each sheet row from 11 to
' miCtrFillTo. For each row, the time period, area, source and footnote ids are resolved through
' Hashtable caches that live only for this call.
Option Explicit On

Imports System
Imports System.Collections
Imports GaltaRio.Lib.DI_LibDA
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Windows.Forms
Imports System.Data
Imports System.Globalization
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports GaltaRio.Lib.DI_LibSpatial
Imports GaltaRio.Lib.DI_Library
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Command
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Metadata
Imports GaltaRio.Lib.DI_LibDAL.UtilityDatabase

Partial Public Class frmCalculates
	Inherits RTLForm

	''' <summary>
	''' Opens the Access file at sDestDBPath and reads the form fields moDESheetInfo, moExcelApp,
	''' miCtrFillTo and meWizardType, so these must be filled before the call; errors outside the
	''' Try blocks propagate to the caller.
	''' </summary>
	Private Sub InsertNewRecords(ByVal sDestDBPath As String)
		Dim iClassNId() As Integer
		Dim i As Integer
		Dim i1 As Integer
		Dim iTimePeriodNId As Integer = 0
		Dim iAreaNId As Integer = 0
		Dim iFNNId As Integer = 0
		Dim sAreaID As String
		Dim sFNName As String
		Dim dEndDate As Date
		Dim dStartDate As Date
		Dim oFn As Object
		Dim iUnitNId As Integer = 0
		Dim iIndNId As Integer = 0
		Dim bIsMainIndicatorGuid As Boolean
		Dim bIsSectorAdded As Boolean
		Dim bClassExists As Boolean
		Dim sMainSector As String
		Dim lMainSector As Integer
		Dim iIndClassNId As Integer
		Dim htClasificSiblings() As String
		Dim htClassName() As String
		Dim htClassGlobal() As String
		Dim sTempGuid As String
		Dim sDenominator As String
		Dim iIUSNId() As Integer
		Dim iSubgroupValNId() As Integer
		Dim sSource As String
		Dim sSubgroupVal As String
		Dim iSourceNId As Integer
		Dim hsAreaID As Hashtable
		Dim hsValName As Hashtable
		Dim hsInd As Hashtable
		Dim sFieldVal As String
		Dim dtGetClassID As DataView
		Dim dtrow As DataRowView
		Dim hsSource As Hashtable
		Dim sTempNode() As String
		' The language code is appended directly after language-specific table names, so those
		' tables are addressed as prefix + name + code.
		Dim sLanguageCode As String = [Global].goUserSelection.DefaultLanguage
		' sError holds the SQL text of the statement about to run.
		Dim sError As String = ""
		Dim oDestDB As DI5_DB.DataBase
		Dim sPrefix As String


		oDestDB = New DI5_DB.DataBase(DI5_DB.DBServerType.ACCESS, sDestDBPath, "<access-db-password>", "", "")

		' An underscore is added to the default database's prefix; if the query returns UT, tables
		' are named like UT_Indicator_Classifications plus the language code, or UT_Data.
		sPrefix = CStr(oDestDB.ExecuteScalar("SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Default=true") & "_")

		iIndNId = 0
		iUnitNId = 0
		' Both arrays are sized to the subgroup count so that index i in iSubgroupValNId, iIUSNId,
		' Subgroup and SubgroupGUID refers to the same subgroup.
		ReDim iSubgroupValNId(moDESheetInfo.Subgroup.Length - 1)
		ReDim iIUSNId(moDESheetInfo.Subgroup.Length - 1)
		iIndClassNId = 0

		' ClassGUID is a "{}"-separated list; "g1{}g2" splits into two entries, giving iClassNId
		' indices 0 and 1.
		ReDim iClassNId(Split(moDESheetInfo.ClassGUID, "{}").Length - 1)

		sError = "SELECT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_GId='" & Replace(moDESheetInfo.SectorGUID, "'", "''") & "'"
		' The code treats a result of 0 as "not found", and that 0 is what triggers the insert
		' below.
		iIndClassNId = oDestDB.ExecuteScalar(sError)

		' A missing sector is inserted as a root node (parent -1) of type 'SC'; bIsSectorAdded
		' records this so existing IUS rows can be linked to it later.
		If iIndClassNId = 0 Then
			bIsSectorAdded = True
			sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId, IC_Name, IC_Global,IC_Type) VALUES (-1,'" & Replace(moDESheetInfo.SectorGUID, "'", "''") & "','" & moDESheetInfo.SectorName.Replace("'", "''") & "'," & CStr(CBool(moDESheetInfo.SectorGlobal)) & ",'SC') "
			oDestDB.ExecuteNonQuery(sError)
			' @@IDENTITY is read straight after the insert on the same DataBase object; any insert
			' in between would change the id returned.
			iIndClassNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")

		End If

		' lMainSector walks down the chain: each class found or inserted becomes the parent of the
		' next one, so "g1{}g2" yields sector, then g1, then g2.
		lMainSector = iIndClassNId

		htClasificSiblings = Split(moDESheetInfo.ClassGUID, "{}")
		htClassName = Split(moDESheetInfo.ClassName, "{}")
		htClassGlobal = Split(moDESheetInfo.ClassGlobal, "{}")

		' ClassName and ClassGlobal are indexed with the same i as ClassGUID, so they need at
		' least as many "{}" entries.
		If moDESheetInfo.ClassGUID <> "" And moDESheetInfo.ClassName <> "" Then
			For i = 0 To htClasificSiblings.Length - 1
				sError = "SELECT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_GId='" & Replace(htClasificSiblings(i), "'", "''") & "'"
				iClassNId(i) = oDestDB.ExecuteScalar(sError)

				If iClassNId(i) = 0 Then
					' bClassExists is set True only when a class row is inserted here.
					bClassExists = True
					sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId, IC_Name, IC_Global,IC_Type) VALUES (" & lMainSector & ",'" & Replace(htClasificSiblings(i), "'", "''") & "','" & htClassName(i).Replace("'", "''") & "'," & CStr(CBool(htClassGlobal(i))) & ",'SC') "
					oDestDB.ExecuteNonQuery(sError)
					iClassNId(i) = oDestDB.ExecuteScalar("SELECT @@IDENTITY")

				End If

				lMainSector = iClassNId(i)
			Next

		End If

		sError = "SELECT Indicator_NId FROM " & sPrefix & "Indicator" & sLanguageCode & " WHERE Indicator_GId='" & Replace(moDESheetInfo.IndicatorGUID, "'", "''") & "'"
		iIndNId = oDestDB.ExecuteScalar(sError)

		' A newly inserted indicator, unit or subgroup sets bIsMainIndicatorGuid, which decides
		' below whether fresh IUS rows are created.
		If iIndNId = 0 Then
			bIsMainIndicatorGuid = True
			sError = "INSERT INTO " & sPrefix & "Indicator" & sLanguageCode & " (Indicator_Name,Indicator_GId,Indicator_Global) VALUES ('" & moDESheetInfo.Indicator.Replace("'", "''") & "','" & Replace(moDESheetInfo.IndicatorGUID, "'", "''") & "',FALSE) "
			oDestDB.ExecuteNonQuery(sError)
			iIndNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
		End If

		sError = "SELECT Unit_NId FROM " & sPrefix & "Unit" & sLanguageCode & " WHERE Unit_GId='" & Replace(moDESheetInfo.UnitGUID, "'", "''") & "'"
		iUnitNId = oDestDB.ExecuteScalar(sError)
		If iUnitNId = 0 Then
			bIsMainIndicatorGuid = True
			sError = "INSERT INTO " & sPrefix & "Unit" & sLanguageCode & " (Unit_Name,Unit_GId,Unit_Global) VALUES ('" & moDESheetInfo.Unit.Replace("'", "''") & "','" & Replace(moDESheetInfo.UnitGUID, "'", "''") & "',FALSE) "
			oDestDB.ExecuteNonQuery(sError)
			iUnitNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")

		End If

		For i = 0 To iSubgroupValNId.Length - 1
			sError = "SELECT Subgroup_Val_NId FROM " & sPrefix & "Subgroup_Vals" & sLanguageCode & " WHERE Subgroup_Val_GId='" & Replace(moDESheetInfo.SubgroupGUID(i), "'", "''") & "'"
			iSubgroupValNId(i) = oDestDB.ExecuteScalar(sError)
			If iSubgroupValNId(i) = 0 Then
				bIsMainIndicatorGuid = True
				sError = "INSERT INTO " & sPrefix & "Subgroup_Vals" & sLanguageCode & " (Subgroup_Val,Subgroup_Val_GId,Subgroup_Val_Global) VALUES ('" & moDESheetInfo.Subgroup(i).Replace("'", "''") & "','" & Replace(moDESheetInfo.SubgroupGUID(i), "'", "''") & "',FALSE) "
				oDestDB.ExecuteNonQuery(sError)
				iSubgroupValNId(i) = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
			End If
		Next

		' When any of indicator, unit or subgroup is new, one IUS row is inserted per subgroup and
		' linked to the sector and to every class GUID.
		If bIsMainIndicatorGuid = True Then
			For i = 0 To iSubgroupValNId.Length - 1
				sError = "INSERT INTO " & sPrefix & "Indicator_Unit_Subgroup (Indicator_NId,Unit_NId,Subgroup_Val_NId) VALUES (" & iIndNId & "," & iUnitNId & "," & iSubgroupValNId(i) & ")"
				oDestDB.ExecuteNonQuery(sError)
				iIUSNId(i) = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
				htClasificSiblings = Split(moDESheetInfo.ClassGUID, "{}")
				' The IN list holds the quoted sector GUID followed by each class GUID, such as
				' 'S','g1','g2'; DISTINCT keeps one link per classification id.
				sMainSector = "'" & Replace(moDESheetInfo.SectorGUID, "'", "''") & "'"

				For i1 = 0 To htClasificSiblings.Length - 1
					sMainSector = sMainSector & ",'" & Replace(htClasificSiblings(i1), "'", "''") & "'"
				Next
				sError = "SELECT DISTINCT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_GID IN (" & sMainSector & ")"
				dtGetClassID = oDestDB.ExtractDataView(sError)

				For Each dtrow In dtGetClassID
					sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & dtrow("IC_NId") & "," & iIUSNId(i) & ")"
					oDestDB.ExecuteNonQuery(sError)
				Next

			Next
		Else

			' Otherwise the IUS rows are expected to exist already; they are looked up, and only a
			' newly added sector or newly added classes are linked to them.
			If (bIsSectorAdded Or bClassExists) Then

				For i = 0 To iSubgroupValNId.Length - 1

					sError = "SELECT IUSNId FROM " & sPrefix & "Indicator_Unit_Subgroup WHERE Indicator_NId=" & iIndNId & " AND Unit_NId=" & iUnitNId & " AND Subgroup_Val_NId =" & iSubgroupValNId(i)

					oDestDB.ExecuteNonQuery(sError)
					' ExecuteScalar returns the existing IUSNId for this indicator, unit and
					' subgroup triple.
					iIUSNId(i) = oDestDB.ExecuteScalar(sError)

					If bIsSectorAdded = True Then
						sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iIndClassNId & "," & iIUSNId(i) & ")"
						oDestDB.ExecuteNonQuery(sError)
					End If

					If bClassExists = True Then

						' Every entry of iClassNId is linked, including classes that already
						' existed; duplicate pairs fail inside the Try and the loop moves on.
						For i1 = 0 To iClassNId.Length - 1

							sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iClassNId(i1) & "," & iIUSNId(i) & ")"
							Try
								oDestDB.ExecuteNonQuery(sError)
							Catch ex As Exception
								'' 1 or more SC could not be inserted because of
								'' primary key constraint violation. Most likely SC already exists.
								Console.Write(ex.Message)
							End Try
						Next

					End If
				Next
			Else

				' Each subgroup's IUSNId is resolved here (the rows of each subgroup go to its own).
				For i = 0 To iSubgroupValNId.Length - 1
					sError = "SELECT IUSNId FROM " & sPrefix & "Indicator_Unit_Subgroup WHERE Indicator_NId=" & iIndNId & " AND Unit_NId=" & iUnitNId & " AND Subgroup_Val_NId=" & iSubgroupValNId(i)

					iIUSNId(i) = oDestDB.ExecuteScalar(sError)
				Next

			End If
		End If

		hsAreaID = New Hashtable
		hsInd = New Hashtable
		hsSource = New Hashtable
		hsValName = New Hashtable

		' A failed save is only written to the console, and the import still reads the open
		' workbook.
		Try
			moExcelApp.ActiveWorkbook.Save()
		Catch ex As Exception
			Console.Write(ex.Message)
		End Try

		oFn = moExcelApp.ActiveWorkbook
		' Only the first sheet is read. Column 1 holds the time period, 2 the area ID, 4 the
		' value, 5 and 6 the texts used as sSource and sSubgroupVal, 7 the footnote and 8 the
		' denominator.
		Dim sht As Object = oFn.Sheets(1)

		For i = 11 To miCtrFillTo
			' A row is used only when columns 1, 2, 4, 5 and 6 are all non-empty; any blank among
			' them skips the row.
			If sht.Cells(i, 1).value <> "" Then
				If sht.Cells(i, 2).value = "" Then
					Continue For
				End If
				If sht.Cells(i, 4).value = "" Then
					Continue For
				End If
				If sht.Cells(i, 5).value = "" Then
					Continue For
				End If
				If sht.Cells(i, 6).value = "" Then
					Continue For
				End If

				sTempGuid = sht.Cells(i, 1).value
				iTimePeriodNId = -1

				' Text that passes CheckDate is looked up or inserted as a TimePeriod and cached
				' in hsAreaID, and SetDate fills dStartDate and dEndDate from the same text. Text
				' that fails CheckDate leaves iTimePeriodNId at -1, so the row is skipped later.
				If CheckDate(sTempGuid) = True Then

					If hsAreaID.ContainsKey(sTempGuid) Then
						iTimePeriodNId = hsAreaID(sTempGuid)
					Else
						sError = "SELECT TimePeriod_NId FROM " & sPrefix & "TimePeriod WHERE TimePeriod='" & Replace(sTempGuid, "'", "''") & "'"

						iTimePeriodNId = oDestDB.ExecuteScalar(sError)
						If iTimePeriodNId = 0 Then
							sError = "INSERT INTO " & sPrefix & "TimePeriod (TimePeriod) VALUES ('" & Replace(sTempGuid, "'", "''") & "')"
							oDestDB.ExecuteNonQuery(sError)
							iTimePeriodNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
						End If
						hsAreaID.Add(sTempGuid, iTimePeriodNId)
					End If

					SetDate(sTempGuid, dStartDate, dEndDate)

				Else
					iTimePeriodNId = -1
				End If

				sAreaID = sht.Cells(i, 2).value
				iAreaNId = -1

				' Areas are never inserted here; an unknown Area_ID is cached as -1, so later rows
				' with that ID are skipped without another query.
				If hsInd.ContainsKey(sAreaID) Then
					iAreaNId = hsInd(sAreaID)
				Else
					sError = "SELECT Area_NId FROM " & sPrefix & "Area" & sLanguageCode & " WHERE Area_ID='" & Replace(sAreaID, "'", "''") & "'"
					iAreaNId = oDestDB.ExecuteScalar(sError)
					If iAreaNId = 0 Then
						iAreaNId = -1
						hsInd.Add(sAreaID, -1)
					Else
						hsInd.Add(sAreaID, iAreaNId)
					End If

				End If

				sFieldVal = sht.Cells(i, 4).value
				sSource = sht.Cells(i, 5).value
				sSubgroupVal = sht.Cells(i, 6).value

				iSourceNId = -1

				' The column 6 text is resolved to a source node (IC_Type 'SR') and cached per
				' text in hsSource, so the linking work below runs once per distinct text in each
				' call.
				If hsSource.ContainsKey(sSubgroupVal) Then
					iSourceNId = hsSource(sSubgroupVal)
				Else
					sError = "SELECT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_Type='SR' AND IC_Name='" & Replace(sSubgroupVal, "'", "''") & "'"
					iSourceNId = oDestDB.ExecuteScalar(sError)

					If iSourceNId = 0 Then

						' When no source has exactly that name, the text is split on "_":
						' "ABC_Survey" gives the parent name "ABC", which is found or created as a
						' root 'SR' node, and the full text is then inserted as its child.
						sTempNode = sSubgroupVal.Split("_")

						If sTempNode.Length >= 2 Then
							sError = "SELECT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_Type='SR' AND IC_Name='" & Replace(sTempNode(0), "'", "''") & "'"
							iSourceNId = oDestDB.ExecuteScalar(sError)
							If iSourceNId = 0 Then
								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (-1,'" & System.Guid.NewGuid.ToString & "','" & Replace(sTempNode(0), "'", "''") & "',FALSE,'SR')"
								oDestDB.ExecuteNonQuery(sError)
								iSourceNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
							End If

							' Both the parent and the new child are linked to every IUS id; pairs
							' that already exist fail and are only logged.
							For i1 = 0 To iIUSNId.Length - 1
								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iSourceNId & "," & iIUSNId(i1) & ")"
								Try
									oDestDB.ExecuteNonQuery(sError)
								Catch ex As Exception
									'' 1 or more SC could not be inserted because of
									'' primary key constraint violation. Most likely SC already exists.
									Console.Write(ex.Message)
								End Try
							Next

							sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (" & iSourceNId & ",'" & System.Guid.NewGuid.ToString & "','" & sSubgroupVal.Replace("'", "''") & "',FALSE,'SR')"
							oDestDB.ExecuteNonQuery(sError)
							iSourceNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")


							For i1 = 0 To iIUSNId.Length - 1
								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iSourceNId & "," & iIUSNId(i1) & ")"
								Try
									oDestDB.ExecuteNonQuery(sError)
								Catch ex As Exception
									'' 1 or more SC could not be inserted because of
									'' primary key constraint violation. Most likely SC already exists.
									Console.Write(ex.Message)
								End Try
							Next
						ElseIf sSubgroupVal.Trim() <> "" Then

							' Text without "_" is placed under a root source named 'Global', and
							' the child is stored as "Global_" plus the text, so "Survey" becomes
							' "Global_Survey".
							sError = "SELECT IC_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_Type='SR' AND IC_Name='Global'"
							iSourceNId = oDestDB.ExecuteScalar(sError)

							If iSourceNId = 0 Then
								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (-1,'" & System.Guid.NewGuid.ToString & "','Global',FALSE,'SR')"
								oDestDB.ExecuteNonQuery(sError)
								iSourceNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
							End If

							For i1 = 0 To iIUSNId.Length - 1

								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iSourceNId & "," & iIUSNId(i1) & ")"
								Try
									oDestDB.ExecuteNonQuery(sError)
								Catch ex As Exception
									'' 1 or more SC could not be inserted because of
									'' primary key constraint violation. Most likely SC already exists.
									Console.Write(ex.Message)
								End Try
							Next

							sError = "INSERT INTO " & sPrefix & "Indicator_Classifications" & sLanguageCode & " (IC_Parent_NId,IC_GId,IC_Name,IC_Global,IC_Type) VALUES (" & iSourceNId & ",'" & System.Guid.NewGuid.ToString & "','" & "Global_" & sSubgroupVal.Replace("'", "''") & "',FALSE,'SR')"
							oDestDB.ExecuteNonQuery(sError)
							iSourceNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")


							For i1 = 0 To iIUSNId.Length - 1
								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iSourceNId & "," & iIUSNId(i1) & ")"
								Try
									oDestDB.ExecuteNonQuery(sError)
								Catch ex As Exception
									'' 1 or more SC could not be inserted because of
									'' primary key constraint violation. Most likely SC already exists.
									Console.Write(ex.Message)
								End Try
							Next
						End If
					Else
						' For a source that already exists, links are added only when indicator,
						' unit or a subgroup was new. In that case each IUS id is linked to the
						' source's parent (when IC_Parent_NId is not 0) and to the source itself.
						If bIsMainIndicatorGuid = True Then
							sError = "SELECT IC_Parent_NId FROM " & sPrefix & "Indicator_Classifications" & sLanguageCode & " WHERE IC_Type='SR' AND IC_NId=" & iSourceNId
							lMainSector = oDestDB.ExecuteScalar(sError)

							'changed 2 March 2007

							If lMainSector <> 0 Then

								For i1 = 0 To iIUSNId.Length - 1
									sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & lMainSector & "," & iIUSNId(i1) & ")"
									Try
										oDestDB.ExecuteNonQuery(sError)
									Catch ex As Exception
										'' 1 or more SC could not be inserted because of
										'' primary key constraint violation. Most likely SC already exists.
										Console.Write(ex.Message)
									End Try
								Next

							End If

							For i1 = 0 To iIUSNId.Length - 1

								sError = "INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId,IUSNId) VALUES (" & iSourceNId & "," & iIUSNId(i1) & ")"
								Try
									oDestDB.ExecuteNonQuery(sError)
								Catch ex As Exception
									'' 1 or more SC could not be inserted because of
									'' primary key constraint violation. Most likely SC already exists.
									Console.Write(ex.Message)
								End Try
							Next
						End If

					End If

					' The id is cached after the linking, so repeated texts reuse it without
					' querying again.
					hsSource.Add(sSubgroupVal, iSourceNId)
				End If

				' The footnote is optional: a blank column 7 leaves iFNNId at -1, and that -1 is
				' still written as FootNote_NId. Otherwise the footnote is found or inserted with
				' a new GUID and cached in hsValName.
				sFNName = sht.Cells(i, 7).value
				iFNNId = -1
				If sFNName <> "" Then
					If hsValName.ContainsKey(sFNName) Then
						iFNNId = hsValName(sFNName)
					Else
						sError = "SELECT FootNote_NId FROM " & sPrefix & "FootNote" & sLanguageCode & " WHERE FootNote='" & Replace(sFNName, "'", "''") & "'"
						iFNNId = oDestDB.ExecuteScalar(sError)
						If iFNNId = 0 Then
							sError = "INSERT INTO " & sPrefix & "FootNote" & sLanguageCode & " (FootNote, FootNote_GId) VALUES ('" & Replace(sFNName, "'", "''") & "','" & System.Guid.NewGuid.ToString & "')"
							oDestDB.ExecuteNonQuery(sError)
							iFNNId = oDestDB.ExecuteScalar("SELECT @@IDENTITY")
						End If

						hsValName.Add(sFNName, iFNNId)
					End If
				End If

				' A numeric column 8 becomes text with a trailing comma, so 250 gives "250,". The
				' INSERT then adds the Data_Denominator column name and this value together;
				' otherwise both are left out.
				If IsNumeric(sht.Cells(i, 8).value) Then
					sDenominator = sht.Cells(i, 8).value & ","
				Else
					sDenominator = ""
				End If

				' Rows with an unresolved time period or area, a source of -1, or an empty value
				' are skipped.
				If iIUSNId(0) = -1 Or iTimePeriodNId = -1 Or iAreaNId = -1 Or iSourceNId = -1 Or sFieldVal = "" Then
					Continue For
				End If

				If Me.meWizardType = WizardType.HundredMinus Or Me.meWizardType = WizardType.SubTotal Or Me.meWizardType = WizardType.TransformUnit Then
					' For the wizards that keep each row's subgroup (as FillDESheetData does) the IUS is chosen by where the column 5 text sits
					' in Subgroup, so that text must exactly match one subgroup entry.
					' Array.IndexOf returns -1 when there is no match, and indexing with -1
					' throws. Dates are written month-first inside # with the invariant
					' culture, so 1 March 2005 becomes #03/01/2005# whatever the locale. A row whose
					' IUS lookup found no row (0) is skipped like the rows above.
					If iIUSNId(Array.IndexOf(moDESheetInfo.Subgroup, sSource)) = 0 Then Continue For
					sError = "INSERT INTO " & sPrefix & "Data (IUSNId,TimePeriod_NId,Area_NId,Data_Value,Start_Date,End_Date," & IIf(sDenominator = "", "", "Data_Denominator,") & "FootNote_NId,Source_NId)" & " VALUES(" & iIUSNId(Array.IndexOf(moDESheetInfo.Subgroup, sSource)) & "," & iTimePeriodNId & "," & iAreaNId & ",'" & Replace(sFieldVal, "'", "''") & "',#" & dStartDate.ToString("MM/dd/yyyy", DateTimeFormatInfo.InvariantInfo) & "#,#" & dEndDate.ToString("MM/dd/yyyy", DateTimeFormatInfo.InvariantInfo) & "#," & sDenominator & iFNNId & "," & iSourceNId & ")"
					oDestDB.ExecuteNonQuery(sError)
				Else
					' The other wizard types write every row to the first subgroup's IUS id and
					' skip the row when that lookup returned 0; Data_Value is always stored as
					' quoted text.
					If iIUSNId(0) = 0 Then Continue For
					sError = "INSERT INTO " & sPrefix & "Data (IUSNId,TimePeriod_NId,Area_NId,Data_Value,Start_Date,End_Date," & IIf(sDenominator = "", "", "Data_Denominator,") & "FootNote_NId,Source_NId)" & " VALUES(" & iIUSNId(0) & "," & iTimePeriodNId & "," & iAreaNId & ",'" & Replace(sFieldVal, "'", "''") & "',#" & dStartDate.ToString("MM/dd/yyyy", DateTimeFormatInfo.InvariantInfo) & "#,#" & dEndDate.ToString("MM/dd/yyyy", DateTimeFormatInfo.InvariantInfo) & "#," & sDenominator & iFNNId & "," & iSourceNId & ")"
					oDestDB.ExecuteNonQuery(sError)
				End If

			End If

		Next

		' Releases the references to the sheet and workbook objects; the workbook itself stays
		' open in Excel.
		sht = Nothing
		oFn = Nothing

		' dtGetClassID is set only on the path that creates new IUS rows, so it is checked before
		' Dispose.
		If Not IsNothing(dtGetClassID) Then
			dtGetClassID.Dispose()
			dtGetClassID = Nothing
		End If

		' The destination connection is disposed here, at the end of the normal path.
		If Not IsNothing(oDestDB) Then
			oDestDB.Dispose()
			oDestDB = Nothing
		End If

	End Sub

End Class
