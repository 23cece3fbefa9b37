' Lets a user map medicines and procedures to the medicine named by the MedCode query value, and
' saves those mappings through MedicineBLL. On the first request Page_Load binds two repeaters
' from the stored mappings. Later postbacks rebuild each list from hidden inputs inside the
' repeater rows, change it in a DataTable and rebind it, so the page holds the working list until
' cmdSave_Click sends both lists to MedicineBLL. Hidden fields carry state between requests:
' edit-mode flags, delete flags, and whether stored data existed. FillDictionary is a shared page
' method that returns suggestion lists as HTML, whose links call client functions with the chosen
' code and description.
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Text

Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

Partial Public Class EMR_MedicineMap
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Page-level helper used for the session check, logging and script output. FillDictionary is
    ''' shared and cannot reach this instance, so it creates its own helper in its catch block.
    ''' </summary>
    Private _genFun As New GenFunction

    ''' <summary>
    ''' Does its work on the first request only. Rebinding from storage on a postback would replace
    ''' the unsaved rows that the ItemCommand handlers rebuild from the hidden inputs.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            _genFun.CheckSession()
            FillRepeater()
            ' A missing MedName gives Nothing, which VB compares equal to an empty string, so the
            ' titles also keep their markup text in that case.
            If (Request.QueryString("MedName") <> "") Then
                lblTitle1.InnerText = Request.QueryString("MedName")
                lblTitle2.InnerText = Request.QueryString("MedName")
            End If
        End If
    End Sub
    Private Sub RunScript(ByVal Script As String)
        ' The key joins the current time, to the second, with a Rnd value, so two calls in one
        ' request usually get different keys. ScriptManager skips a block whose type and key are
        ' already registered. The final True makes it wrap the script in script tags.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)
    End Sub

    ''' <summary>
    ''' Loads the stored medicine and procedure mappings for the MedCode query value into the two
    ''' repeaters, and records in hdndataExist whether any existed. It returns True on success, and
    ''' False after logging and showing an error. Page_Load and cmdSave_Click call it without
    ''' reading the result.
    ''' </summary>
    Private Function FillRepeater() As Boolean

        Try
            Dim objmedBll As New MedicineBLL()
            Dim dtMeds As New DataTable()
            Dim dtPro As New DataTable()
            ' Set to N before either load, so an exception partway through leaves N, and
            ' cmdSave_Click then treats the page as having no stored data.
            hdndataExist.Value = "N"
            dtMeds = objmedBll.GetMappedMedItems(Request.QueryString("MedCode"))
            rptItemSelection.DataSource = dtMeds
            rptItemSelection.DataBind()
            dtPro = objmedBll.GetMappedProItems(Request.QueryString("MedCode"))
            rptItemProSelection.DataSource = dtPro
            rptItemProSelection.DataBind()
            ' Y when either list came back with rows; for example, 0 medicines and 2 procedures
            ' still gives Y. cmdSave_Click reads this to allow a save with both repeaters empty.
            If (dtMeds.Rows.Count > 0 Or dtPro.Rows.Count > 0) Then
                hdndataExist.Value = "Y"
            End If

            Return True
        Catch ex As Exception
            ' Logs the method name, message and request URL, then queues an error popup; the
            ' caller gets False.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl(), ex, "", "")
            RunScript("ShowError('Error','Failed to Load Data.');")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Handles the buttons inside the medicine repeater. AddRow and DeleteRow rebuild the whole
    ''' list as a DataTable from the hidden inputs in each row, change it, and rebind. EditRow only
    ''' copies one row into the footer inputs and sets hdnMode to E, so the next AddRow overwrites
    ''' that row instead of appending. Any exception is logged and shown as one general error.
    ''' </summary>
    Protected Sub rptItemSelection_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptItemSelection.ItemCommand
        Try

            Dim dtItems As New DataTable
            Dim dr As DataRow
            Dim wSlno, icMax, i As Integer
            wSlno = 0
            icMax = 0

            ' Columns are untyped strings, so every Select below compares quoted text. Rows are
            ' written through SlNo while the column is named Slno; DataRow lookup by name falls
            ' back to a case-insensitive match, so both refer to the same column.
            dtItems.Columns.Add("Slno")
            dtItems.Columns.Add("GenericName")
            dtItems.Columns.Add("GenericCode")
            dtItems.Columns.Add("MedicineName")
            dtItems.Columns.Add("ItemCode")
            dtItems.Columns.Add("ItemSlno")

            ' Cleared on every command and set to Y only after an add succeeds.
            ViewState("Added") = ""
            Select Case e.CommandName
                Case "AddRow"

                    With rptItemSelection
                        dtItems.Clear()
                        For i = 0 To rptItemSelection.Items.Count - 1
                            dr = dtItems.NewRow()
                            wSlno = wSlno + 1
                            dr("SlNo") = wSlno
                            ' Each field comes from a hidden input in the repeater item, which
                            ' holds the value the row was last bound with.
                            dr("GenericName") = (CType(.Items(i).FindControl("hidFootGeneric"), HtmlInputHidden)).Value
                            dr("GenericCode") = (CType(.Items(i).FindControl("hidGenericCode"), HtmlInputHidden)).Value
                            dr("MedicineName") = (CType(.Items(i).FindControl("hidFootItem"), HtmlInputHidden)).Value
                            dr("ItemCode") = (CType(.Items(i).FindControl("hidItemCode"), HtmlInputHidden)).Value
                            dr("ItemSlno") = (CType(.Items(i).FindControl("hidItemSlno"), HtmlInputHidden)).Value
                            ' icMax ends as the ItemSlno of the last row in repeater order, and it
                            ' is the base for the next new ItemSlno. CInt throws on a blank or
                            ' non-numeric value, which ends in the catch block.
                            icMax = CInt(dr("ItemSlno"))
                            dtItems.Rows.Add(dr)
                        Next
                    End With

                    ' The footer template is the repeater's last child control, and its inputs sit
                    ' under that control's first child; this indexing needs the footer to exist.
                    Dim footerItem As Control = rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0)
                    ' Checks run in order: generic text, medicine text, then their hidden codes.
                    ' The first failure shows a warning, focuses the field and returns without
                    ' rebinding, so the list the user sees stays as it was.
                    If (CType(footerItem.FindControl("txtGeneric"), HtmlInputText).Value = "") Then
                        RunScript("ShowError('Warning','Generic cannot be blank');")
                        CType(footerItem.FindControl("txtGeneric"), HtmlInputText).Focus()
                        Return
                    End If

                    If (CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Value = "") Then
                        RunScript("ShowError('Warning','Medicine cannot be blank');")
                        CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Focus()
                        Return
                    End If

                    ' A name that is filled in without its hidden code is reported as invalid
                    ' rather than blank.
                    If (CType(footerItem.FindControl("txtFootGenericCode"), HtmlInputHidden).Value = "") Then
                        RunScript("ShowError('Warning','Invalid generic');")
                        CType(footerItem.FindControl("txtGeneric"), HtmlInputText).Focus()
                        Return
                    End If

                    If (CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value = "") Then
                        RunScript("ShowError('Warning','Invalid medicine');")
                        CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Focus()
                        Return
                    End If

                    ' Editing applies only when hdnMode is E and the footer's ItemSlno matches a
                    ' listed row. VB applies Not to the comparison before And, so the test is (a
                    ' match exists) And (mode is E). For example, after EditRow on ItemSlno 2 the
                    ' footer holds 2, and this branch updates that row; with the mode not E, the
                    ' footer goes through the new-row branch.
                    If Not dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootItemSlno"), HtmlInputHidden).Value + "'").Count = 0 And hdnMode.Value = "E" Then


                        ' In edit mode the footer's ItemCode is checked against every listed row,
                        ' the edited one included. Saving the edit therefore needs a medicine code
                        ' that no listed row carries; on a match the mode stays E.
                        If (dtItems.Select("ItemCode='" + CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value + "'").Count > 0) Then
                            RunScript("ShowError('Warning','Medicine already added');")
                            CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Focus()
                            Return

                        Else
                            ' Edit mode is cleared, and dr points at the existing row, so the
                            ' assignments below update it in place.
                            hdnMode.Value = ""
                            dr = dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootItemSlno"), HtmlInputHidden).Value + "'").FirstOrDefault
                        End If

                    ElseIf (dtItems.Select("ItemCode='" + CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value + "'").Count = 0) Then
                        ' New medicine: SlNo continues the count, and ItemSlno is one past the
                        ' last row's. For rows with ItemSlno 1, 2 and 5, the new row gets SlNo 4
                        ' and ItemSlno 6.
                        dr = dtItems.NewRow()
                        wSlno = wSlno + 1
                        dr("SlNo") = wSlno
                        dr("ItemSlno") = icMax + 1
                    Else
                        ' The code already appears in the list, so the add is refused.
                        RunScript("ShowError('Warning','Medicine already added');")
                        CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Focus()
                        Return
                    End If

                    dr("GenericName") = CType(footerItem.FindControl("txtGeneric"), HtmlInputText).Value
                    dr("MedicineName") = CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Value
                    dr("GenericCode") = CType(footerItem.FindControl("txtFootGenericCode"), HtmlInputHidden).Value
                    dr("ItemCode") = CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value
                    ' A row found by ItemSlno is already in the table, so a row is added only when
                    ' no listed row carries the footer's ItemSlno.
                    If dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootItemSlno"), HtmlInputHidden).Value + "'").Count = 0 Then
                        dtItems.Rows.Add(dr)
                    End If

                    dtItems.AcceptChanges()

                    ' Rebinding redraws the rows from the table, and their hidden inputs become
                    ' what the next command reads back.
                    rptItemSelection.DataSource = dtItems
                    rptItemSelection.DataBind()
                    rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtMedicine").Focus()
                    ViewState("Added") = "Y"
                    Exit Select

                Case "EditRow"
                    ' EditRow does not rebind; hdnMode E tells the next AddRow to write back into
                    ' the row whose ItemSlno the footer now holds.
                    hdnMode.Value = "E"
                    With rptItemSelection
                        dtItems.Clear()
                        For i = 0 To rptItemSelection.Items.Count - 1
                            ' CommandArgument is the clicked row's ItemSlno, compared here as text
                            ' with each row's hidden ItemSlno.
                            If e.CommandArgument = CType(.Items(i).FindControl("hidItemSlno"), HtmlInputHidden).Value Then
                                Dim footerItem As Control = rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0)

                                If dtItems.Select("ItemCode='" + CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value + "'").Count = 0 Then
                                    CType(footerItem.FindControl("txtGeneric"), HtmlInputText).Value = CType(rptItemSelection.Items(i).FindControl("hidFootGeneric"), HtmlInputHidden).Value
                                    CType(footerItem.FindControl("txtFootGenericCode"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidGenericCode"), HtmlInputHidden).Value
                                    CType(footerItem.FindControl("txtMedicine"), HtmlInputText).Value = CType(rptItemSelection.Items(i).FindControl("hidFootItem"), HtmlInputHidden).Value
                                    CType(footerItem.FindControl("txtFootItemCode"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value
                                    ' Copying the ItemSlno into the footer is what links the later
                                    ' AddRow to this row.
                                    CType(footerItem.FindControl("hidFootItemSlno"), HtmlInputHidden).Value = CType(rptItemSelection.Items(i).FindControl("hidItemSlno"), HtmlInputHidden).Value

                                End If

                            End If
                        Next


                    End With
                    ' Server focus goes to the generic box, then a client script focuses the
                    ' footer medicine box by its client id, rptItemSelection_txtMedicine.
                    CType(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtGeneric"), HtmlInputText).Focus()
                    _genFun.RunScript(Me, "$('#rptItemSelection_txtMedicine').focus();", False)
                    Exit Select
                Case "DeleteRow"

                    With rptItemSelection
                        dtItems.Clear()
                        For i = 0 To rptItemSelection.Items.Count - 1
                            dr = dtItems.NewRow()
                            If e.CommandArgument <> CType(.Items(i).FindControl("hidItemSlno"), HtmlInputHidden).Value Then wSlno = wSlno + 1
                            dr("SlNo") = wSlno
                            dr("GenericName") = (CType(.Items(i).FindControl("hidFootGeneric"), HtmlInputHidden)).Value
                            dr("GenericCode") = (CType(.Items(i).FindControl("hidGenericCode"), HtmlInputHidden)).Value
                            dr("MedicineName") = (CType(.Items(i).FindControl("hidFootItem"), HtmlInputHidden)).Value
                            dr("ItemCode") = (CType(.Items(i).FindControl("hidItemCode"), HtmlInputHidden)).Value
                            dr("ItemSlno") = (CType(.Items(i).FindControl("hidItemSlno"), HtmlInputHidden)).Value
                            icMax = CInt(dr("ItemSlno"))
                            dtItems.Rows.Add(dr)
                        Next
                    End With

                    ' Rows are matched by ItemSlno taken from the command argument. SlNo skips
                    ' that row, so the rows left are numbered from 1. For example, deleting the
                    ' second of rows with ItemSlno 1, 2 and 3 leaves SlNo 1 and 2 with ItemSlno 1 and 3.
                    dr = dtItems.Select("ItemSlno='" + e.CommandArgument.ToString() + "'").FirstOrDefault
                    dtItems.Rows.Remove(dr)
                    ' Records on the page that a medicine row was removed.
                    hdnMDelete.Value = "1"
                    dtItems.AcceptChanges()

                    rptItemSelection.DataSource = dtItems
                    rptItemSelection.DataBind()
                    CType(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtGeneric"), HtmlInputText).Focus()
                    _genFun.RunScript(Me, "$('#rptItemSelection_txtMedicine').focus();", False)

                    Exit Select
            End Select


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl(), ex, "", "")
            RunScript("ShowError('Error','Failed to Add/Remove Medicines.');")

        End Try
    End Sub

    ''' <summary>
    ''' Handles the procedure repeater the same way as the medicine one, with one name and code per
    ''' row instead of generic and medicine pairs. Its edit flag is hdnModePro, row numbers come
    ''' from hidProcedureSlno, and a deletion sets hdnProDelete.
    ''' </summary>
    Protected Sub rptItemProSelection_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptItemProSelection.ItemCommand
        Try
            Dim dtItems As New DataTable
            Dim dr As DataRow
            Dim wSlno, icMax, i As Integer
            wSlno = 0
            icMax = 0

            dtItems.Columns.Add("Slno")
            dtItems.Columns.Add("ProcedureName")
            dtItems.Columns.Add("ProcedureCode")
            dtItems.Columns.Add("ItemSlno")

            ViewState("Added") = ""
            Select Case e.CommandName
                Case "AddRow"

                    With rptItemProSelection
                        dtItems.Clear()
                        For i = 0 To rptItemProSelection.Items.Count - 1
                            dr = dtItems.NewRow()
                            wSlno = wSlno + 1
                            dr("SlNo") = wSlno
                            dr("ProcedureName") = (CType(.Items(i).FindControl("hidFootProcedure"), HtmlInputHidden)).Value
                            dr("ProcedureCode") = (CType(.Items(i).FindControl("hidProcedureCode"), HtmlInputHidden)).Value
                            dr("ItemSlno") = (CType(.Items(i).FindControl("hidProcedureSlno"), HtmlInputHidden)).Value
                            ' As in the medicine list, icMax ends as the last row's ItemSlno; a
                            ' blank value throws and reaches the catch.
                            icMax = CInt(dr("ItemSlno"))
                            dtItems.Rows.Add(dr)
                        Next
                    End With

                    Dim footerItem As Control = rptItemProSelection.Controls(rptItemProSelection.Controls.Count - 1).Controls(0)
                    ' Checks the procedure text first and then its hidden code; the first failure
                    ' warns, focuses the box and returns without rebinding.
                    If (CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Value = "") Then
                        RunScript("ShowError('Warning','Procedure cannot be blank');")
                        CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Focus()
                        Return
                    End If

                    If (CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value = "") Then
                        RunScript("ShowError('Warning','Invalid Procedure');")
                        CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Focus()
                        Return
                    End If

                    ' Updates the row named by the footer's ItemSlno only when hdnModePro is E and
                    ' that row exists. The procedure code must then match no listed row, the
                    ' edited one included.
                    If Not dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootProcedureSlno"), HtmlInputHidden).Value + "'").Count = 0 And hdnModePro.Value = "E" Then


                        If (dtItems.Select("ProcedureCode='" + CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value + "'").Count > 0) Then
                            RunScript("ShowError('Warning','Procedure already added');")
                            CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Focus()
                            Return

                        Else
                            hdnModePro.Value = ""
                            ' Clears edit mode and points dr at the existing row, so the two
                            ' assignments below update it.
                            dr = dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootProcedureSlno"), HtmlInputHidden).Value + "'").FirstOrDefault
                        End If

                    ElseIf (dtItems.Select("ProcedureCode='" + CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value + "'").Count = 0) Then
                        ' New procedure: for rows with ItemSlno 1 and 4, the new row gets SlNo 3
                        ' and ItemSlno 5.
                        dr = dtItems.NewRow()
                        wSlno = wSlno + 1
                        dr("SlNo") = wSlno
                        dr("ItemSlno") = icMax + 1
                    Else
                        RunScript("ShowError('Warning','Procedure already added');")
                        CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Focus()
                        Return
                    End If

                    dr("ProcedureName") = CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Value
                    dr("ProcedureCode") = CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value

                    ' An updated row is already in the table, so only a new row is added.
                    If dtItems.Select("ItemSlno='" + CType(footerItem.FindControl("hidFootProcedureSlno"), HtmlInputHidden).Value + "'").Count = 0 Then
                        dtItems.Rows.Add(dr)
                    End If

                    dtItems.AcceptChanges()

                    rptItemProSelection.DataSource = dtItems
                    rptItemProSelection.DataBind()
                    ' Focus returns to the footer procedure box for the next entry.
                    rptItemProSelection.Controls(rptItemProSelection.Controls.Count - 1).Controls(0).FindControl("txtProcedure").Focus()
                    ViewState("Added") = "Y"
                    Exit Select

                Case "EditRow"
                    ' Only fills the footer from the clicked row and sets edit mode; the list is
                    ' rebound on the next AddRow.
                    hdnModePro.Value = "E"
                    With rptItemProSelection
                        dtItems.Clear()
                        For i = 0 To rptItemProSelection.Items.Count - 1
                            If e.CommandArgument = CType(.Items(i).FindControl("hidProcedureSlno"), HtmlInputHidden).Value Then
                                Dim footerItem As Control = rptItemProSelection.Controls(rptItemProSelection.Controls.Count - 1).Controls(0)

                                If dtItems.Select("ProcedureCode='" + CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value + "'").Count = 0 Then
                                    CType(footerItem.FindControl("txtProcedure"), HtmlInputText).Value = CType(rptItemProSelection.Items(i).FindControl("hidFootProcedure"), HtmlInputHidden).Value
                                    CType(footerItem.FindControl("txtFootProcedureCode"), HtmlInputHidden).Value = CType(rptItemProSelection.Items(i).FindControl("hidProcedureCode"), HtmlInputHidden).Value
                                    CType(footerItem.FindControl("hidFootProcedureSlno"), HtmlInputHidden).Value = CType(rptItemProSelection.Items(i).FindControl("hidProcedureSlno"), HtmlInputHidden).Value

                                End If

                            End If
                        Next


                    End With
                    CType(rptItemProSelection.Controls(rptItemProSelection.Controls.Count - 1).Controls(0).FindControl("txtProcedure"), HtmlInputText).Focus()
                    _genFun.RunScript(Me, "$('#rptItemProSelection_txtProcedure').focus();", False)
                    Exit Select
                Case "DeleteRow"

                    With rptItemProSelection
                        dtItems.Clear()
                        For i = 0 To rptItemProSelection.Items.Count - 1
                            dr = dtItems.NewRow()
                            ' The clicked row is left out of the count, so the remaining rows are
                            ' numbered from 1 once it is removed, while ItemSlno values keep their
                            ' gaps.
                            If e.CommandArgument <> CType(.Items(i).FindControl("hidProcedureSlno"), HtmlInputHidden).Value Then wSlno = wSlno + 1
                            dr("SlNo") = wSlno
                            dr("ProcedureName") = (CType(.Items(i).FindControl("hidFootProcedure"), HtmlInputHidden)).Value
                            dr("ProcedureCode") = (CType(.Items(i).FindControl("hidProcedureCode"), HtmlInputHidden)).Value
                            dr("ItemSlno") = (CType(.Items(i).FindControl("hidProcedureSlno"), HtmlInputHidden)).Value
                            icMax = CInt(dr("ItemSlno"))
                            dtItems.Rows.Add(dr)
                        Next
                    End With

                    ' The row is found by its ItemSlno, the command argument, and removed before
                    ' rebinding.
                    dr = dtItems.Select("ItemSlno='" + e.CommandArgument.ToString() + "'").FirstOrDefault
                    dtItems.Rows.Remove(dr)
                    ' Records on the page that a procedure row was removed.
                    hdnProDelete.Value = "1"
                    dtItems.AcceptChanges()

                    rptItemProSelection.DataSource = dtItems
                    rptItemProSelection.DataBind()
                    CType(rptItemProSelection.Controls(rptItemProSelection.Controls.Count - 1).Controls(0).FindControl("txtProcedure"), HtmlInputText).Focus()
                    _genFun.RunScript(Me, "$('#rptItemProSelection_txtProcedure').focus();", False)

                    Exit Select
            End Select


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl(), ex, "", "")
            RunScript("ShowError('Error','Failed to add/remove procedures.');")

        End Try
    End Sub

    ''' <summary>
    ''' Saves the page's current lists for the MedCode query value: medicines first, then
    ''' procedures, each as a list of MedicineMapDto sent to MedicineBLL together with the code. A
    ''' failed medicine save returns before the procedures are sent. After both succeed it shows a
    ''' success message and reloads the repeaters from storage. Without MedCode it does nothing.
    ''' </summary>
    Protected Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.ServerClick
        Try
            Dim objmedBll As New MedicineBLL()
            Dim strMedCode As String = ""
            Dim medmap As New MedicineMapDto()
            Dim listMedMap As New List(Of MedicineMapDto)
            Dim listProcMap As New List(Of MedicineMapDto)
            Dim retmed As Boolean
            Dim retProc As Boolean

            strMedCode = Request.QueryString("MedCode")
            If (strMedCode <> "") Then
                ' Both lists being empty is refused only when nothing was stored before. With
                ' hdndataExist Y an empty save still goes through and sends empty lists.
                If (rptItemSelection.Items.Count = 0 AndAlso rptItemProSelection.Items.Count = 0) And hdndataExist.Value <> "Y" Then
                    RunScript("ShowError('Warning','Please enter mdicines/procedures.')")
                    Return
                End If

                With rptItemSelection
                    For i = 0 To rptItemSelection.Items.Count - 1
                        ' Each medicine row becomes one DTO: its medicine and generic codes come
                        ' from the row's hidden inputs, the page's MedCode becomes ItemCode, and
                        ' the user and HoCode values come from Session. A missing HoCode makes
                        ' ToString throw, which the catch logs.
                        listMedMap.Add(New MedicineMapDto() With
                                       {
                                        .MedicineCode = (CType(rptItemSelection.Items(i).FindControl("hidItemCode"), HtmlInputHidden).Value),
                                        .GenericCode = (CType(rptItemSelection.Items(i).FindControl("hidGenericCode"), HtmlInputHidden).Value),
                                        .ItemCode = strMedCode,
                                        .UsCode = CStr(Session("UserCode")),
                                        .MhCode = Session("HoCode").ToString()
                                        }
                                        )
                    Next

                End With
                ' MedCode goes both as the first argument and in every DTO's ItemCode.
                retmed = objmedBll.SaveMedicineMapping(strMedCode, listMedMap)
                If (Not retmed) Then
                    RunScript("ShowError('Error','Failed to save')")
                    Return
                End If

                With rptItemProSelection
                    For j = 0 To rptItemProSelection.Items.Count - 1


                        ' A fresh DTO for each row is needed, because reusing one object would
                        ' fill the list with that same object, holding only the last row's code.
                        medmap = New MedicineMapDto()

                        medmap.ProcedureCode = (CType(.Items(j).FindControl("hidProcedureCode"), HtmlInputHidden).Value)
                        medmap.ItemCode = strMedCode
                        medmap.UsCode = CStr(Session("UserCode"))
                        medmap.MhCode = Session("HoCode").ToString()
                        listProcMap.Add(medmap)
                    Next

                End With

                retProc = objmedBll.SaveProcedureMapping(strMedCode, listProcMap)
                If (Not retProc) Then
                    RunScript("ShowError('Error','Failed to save')")
                    Return
                End If
                If (retmed And retProc) Then
                    _genFun.RunScript(Me, "ShowSuccess('Info','Data saved')", False)
                    ' Reloading also resets hdndataExist from what is now stored.
                    FillRepeater()
                Else
                    RunScript("ShowError('Error','Failed to save')")
                End If

            End If
        Catch ex As Exception
            RunScript("ShowError('Error','Failed to save')")
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl(), ex, "", "")
        End Try
    End Sub

    Private Shared Function ScriptArgument(ByVal value As String) As String
        ' Encodes for a JavaScript string first and for an HTML attribute second, because the
        ' value lands inside a single-quoted JS literal inside a double-quoted onclick attribute.
        ' The browser undoes the attribute encoding first, then parses the script. For example, a
        ' double quote becomes \" and then \&quot;, which the browser turns back into \" inside
        ' the script.
        Return HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(value))
    End Function

    ''' <summary>
    ''' Page method called from client script for the search boxes. ControlId picks the lookup, and
    ''' sWord carries its inputs as XML. Generic, Medicine and Procedure return an HTML list whose
    ''' links call InsertGeneric, InsertMedicine or InsertProcedure with the row's code and
    ''' description, with typed words marked in red; GenericMed returns plain text lines. No rows
    ''' gives a No item found list, while an unknown ControlId or any exception gives an empty
    ''' string.
    ''' </summary>
    <WebMethod()>
    Public Shared Function FillDictionary(sWord As String, ControlId As String, sItCode As String) As String
        Try
            Dim sb As New System.Text.StringBuilder()
            Dim objmed As New MedicineBLL()
            Dim dt As New DataTable()
            ' sWord is an XML fragment whose child elements (SearchWord, GenCode, MedCode) depend
            ' on ControlId. Malformed XML, or a missing element read through .Value, throws. The
            ' catch then logs the error and returns an empty string, as for an unknown ControlId.
            Dim doc As XElement = XElement.Parse(sWord)
            Select Case ControlId
                Case "Generic"
                    Dim sSearchWord As String = doc.Element("SearchWord").Value
                    Dim sWords() As String
                    Dim drRow As DataRow
                    Dim sDiaIt As String
                    Dim i As Integer
                    dt = objmed.GetGenerics(sSearchWord)
                    If (dt.Rows.Count > 0) Then
                        sb.AppendLine("<ul>")
                        For Each drRow In dt.Rows
                            ' Splitting on single spaces leaves empty pieces where spaces repeat;
                            ' the length check below skips them.
                            sWords = sSearchWord.Split(" "c)

                            ' Single quotes are removed from the shown description.
                            sDiaIt = drRow("CmcDesc").ToString().Replace("'", "")
                            For i = 0 To (sWords.Count() - 1)
                                If sWords(i).Length > 0 Then
                                    ' Regex.Escape makes the typed word match literally, and
                                    ' IgnoreCase matches any case, but the replacement inserts the
                                    ' word as typed. For the search para and the description
                                    ' Paracetamol, the result is <<para>>cetamol, shown as para in
                                    ' red followed by cetamol.
                                    sDiaIt = RegularExpressions.Regex.Replace(sDiaIt, RegularExpressions.Regex.Escape(sWords(i)), "<<" & sWords(i) & ">>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                End If
                            Next
                            ' The markers are added before HtmlEncode, so the description text is
                            ' encoded and only the markers come back as markup. The two Replace
                            ' calls below turn &lt;&lt; and &gt;&gt; into the span tags.
                            sDiaIt = HttpUtility.HtmlEncode(sDiaIt)
                            sDiaIt = sDiaIt.Replace("&lt;&lt;", "<span style='color:red'>")
                            sDiaIt = sDiaIt.Replace("&gt;&gt;", "</span>")

                            ' Code and description go through ScriptArgument because they sit
                            ' inside a JavaScript string inside the onclick attribute. The
                            ' description passed is the quote-stripped text, not the highlighted
                            ' one.
                            sb.AppendLine("<li><a href=""javascript:void(0)"" onclick=""javascript:InsertGeneric('" & ScriptArgument(drRow("CmCode").ToString()) & "','" & ScriptArgument(drRow("CmcDesc").ToString().Replace("'", "")) & "');"">" & sDiaIt & "</a></li>")

                        Next
                        sb.AppendLine("</ul>")

                    Else
                        ' No rows still returns a one-item list with the message rather than an
                        ' empty string.
                        sb.AppendLine("<ul><li><span id='spnError' style='color:red;padding:3px;display:block;'> No item found.</span></li></ul>")
                    End If
                    Return sb.ToString()

                Case "Medicine"
                    Dim sSearchWord As String = doc.Element("SearchWord").Value
                    Dim sGenCode As String = doc.Element("GenCode").Value
                    Dim sWords() As String
                    Dim drRow As DataRow
                    Dim sDiaIt As String
                    Dim i As Integer

                    ' Medicines are looked up by the generic code and the typed text together.
                    dt = objmed.GetMedicines(sGenCode, sSearchWord)
                    If (dt.Rows.Count > 0) Then
                        sb.AppendLine("<ul>")
                        For Each drRow In dt.Rows
                            ' Skips the row whose ItCode equals the sItCode the caller passed, so
                            ' that medicine is never offered.
                            If (drRow("ItCode") <> sItCode) Then
                                sWords = sSearchWord.Split(" "c)

                                sDiaIt = drRow("ItcDesc").ToString().Replace("'", "")
                                For i = 0 To (sWords.Count() - 1)
                                    If sWords(i).Length > 0 Then
                                        sDiaIt = RegularExpressions.Regex.Replace(sDiaIt, RegularExpressions.Regex.Escape(sWords(i)), "<<" & sWords(i) & ">>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                    End If
                                Next
                                sDiaIt = HttpUtility.HtmlEncode(sDiaIt)
                                sDiaIt = sDiaIt.Replace("&lt;&lt;", "<span style='color:red'>")
                                sDiaIt = sDiaIt.Replace("&gt;&gt;", "</span>")
                                ' InsertMedicine gets a third argument, the row's CM_CODE.
                                sb.AppendLine("<li><a href=""javascript:void(0)"" onclick=""javascript:InsertMedicine('" & ScriptArgument(drRow("ItCode").ToString()) & "','" & ScriptArgument(drRow("ItcDesc").ToString().Replace("'", "")) & "','" & ScriptArgument(drRow("CM_CODE").ToString()) & "');"">" & sDiaIt & "</a></li>")
                            End If

                        Next
                        sb.AppendLine("</ul>")

                    Else
                        sb.AppendLine("<ul><li><span id='spnError' style='color:red;padding:3px;display:block;'> No item found.</span></li></ul>")
                    End If
                    Return sb.ToString()

                Case "GenericMed"

                    ' Reads MedCode instead of SearchWord, and asks GetMedGenerics for the
                    ' generics of that medicine code.
                    Dim sMedCode As String = doc.Element("MedCode").Value
                    Dim sWords() As String
                    Dim drRow As DataRow
                    Dim sGenIt As String
                    Dim i As Integer

                    dt = objmed.GetMedGenerics(sMedCode)
                    If (dt.Rows.Count > 0) Then

                        For Each drRow In dt.Rows

                            sWords = sMedCode.Split(" "c)

                            sGenIt = drRow("CmcDesc").ToString().Replace("'", "")
                            For i = 0 To (sWords.Count() - 1)
                                If sWords(i).Length > 0 Then
                                    sGenIt = RegularExpressions.Regex.Replace(sGenIt, RegularExpressions.Regex.Escape(sWords(i)), "<<" & sWords(i) & ">>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                End If
                            Next
                            sGenIt = sGenIt.Replace("<<", "<span style='color:red'>")
                            sGenIt = sGenIt.Replace(">>", "</span>")

                            ' Each row becomes a text line: CmCode with single quotes escaped as
                            ' \', a comma, then CmcDesc without quotes. A row with code G1 and
                            ' description Amoxicillin gives G1,Amoxicillin. With no rows the reply
                            ' is the HTML no-item list instead.
                            sb.AppendLine(drRow("CmCode").Replace("'", "\'") & "," & drRow("CmcDesc").ToString().Replace("'", ""))
                        Next
                    Else
                        sb.AppendLine("<ul><li><span id='spnError' style='color:red;padding:3px;display:block;'> No item found.</span></li></ul>")
                    End If
                    Return sb.ToString()
                Case "Procedure"
                    Dim sSearchWord As String = doc.Element("SearchWord").Value
                    Dim sWords() As String
                    Dim drRow As DataRow
                    Dim sDiaIt As String
                    Dim i As Integer
                    ' Procedures use the same highlighting steps as generics, applied to the
                    ' pdcDesc column.
                    dt = objmed.GetProcedures(sSearchWord)
                    If (dt.Rows.Count > 0) Then
                        sb.AppendLine("<ul>")
                        For Each drRow In dt.Rows
                            sWords = sSearchWord.Split(" "c)

                            sDiaIt = drRow("pdcDesc").ToString().Replace("'", "")
                            For i = 0 To (sWords.Count() - 1)
                                If sWords(i).Length > 0 Then
                                    sDiaIt = RegularExpressions.Regex.Replace(sDiaIt, RegularExpressions.Regex.Escape(sWords(i)), "<<" & sWords(i) & ">>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                End If
                            Next
                            sDiaIt = HttpUtility.HtmlEncode(sDiaIt)
                            sDiaIt = sDiaIt.Replace("&lt;&lt;", "<span style='color:red'>")
                            sDiaIt = sDiaIt.Replace("&gt;&gt;", "</span>")

                            ' InsertProcedure receives pdCode and the quote-stripped pdcDesc.
                            sb.AppendLine("<li><a href=""javascript:void(0)"" onclick=""javascript:InsertProcedure('" & ScriptArgument(drRow("pdCode").ToString()) & "','" & ScriptArgument(drRow("pdcDesc").ToString().Replace("'", "")) & "');"">" & sDiaIt & "</a></li>")

                        Next
                        sb.AppendLine("</ul>")

                    Else
                        sb.AppendLine("<ul><li><span id='spnError' style='color:red;padding:3px;display:block;'> No item found.</span></li></ul>")
                    End If
                    Return sb.ToString()
                Case Else
                    ' An unrecognised ControlId gets an empty reply.
                    Return ""
            End Select
        Catch ex As Exception
            ' A shared method has no page instance, so it creates its own GenFunction to write the
            ' log.
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl(), ex, "", "")
            Return ""
        End Try
    End Function

End Class
