''' <summary>
''' Seeds the field map with seven default entries for the contact's business address and phone
''' fields, while a status form is shown. Each entry follows the same order: GetACTDisplayName("")
''' on the map, then the five mapping properties, then SaveRecord. ACTCombined always equals
''' ACTTable, a dot, and ActField.
''' </summary>
Module KCIPDFCommon

    Public Sub AddItems(ByVal MyMap As clsKCISYSFlds)
        Dim wStatus As New frmStatus
        wStatus.Show("Defaults being Loaded, Please Wait!!")
        ' Lets the status form paint before the saves block the UI thread.
        Application.DoEvents()
        Try
            ' Any exception stops the remaining entries but leaves those already saved. To add a
            ' default, copy a whole block, keeping the combined name in step with the table and
            ' the field.
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_LINE1"
            MyMap.ACTFieldDisplay = "Address 1"
            MyMap.OverRideField = "Business Line 1"
            MyMap.ActField = "BUSINESS_LINE1"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_LINE2"
            MyMap.ACTFieldDisplay = "Address 2"
            MyMap.OverRideField = "Business Line 2"
            MyMap.ActField = "BUSINESS_LINE2"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_LINE3"
            MyMap.ACTFieldDisplay = "Address 3"
            MyMap.OverRideField = "Business Line 3"
            MyMap.ActField = "BUSINESS_LINE3"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_CITY"
            MyMap.ACTFieldDisplay = "City"
            MyMap.OverRideField = "Business City"
            MyMap.ActField = "BUSINESS_CITY"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_POSTALCODE"
            MyMap.ACTFieldDisplay = "ZIP Code"
            MyMap.OverRideField = "Business Postal Code"
            MyMap.ActField = "BUSINESS_POSTALCODE"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_STATE"
            MyMap.ACTFieldDisplay = "State"
            MyMap.OverRideField = "Business State"
            MyMap.ActField = "BUSINESS_STATE"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()
            MyMap.GetACTDisplayName("")
            MyMap.ACTCombined = "TBL_CONTACT.BUSINESS_PHONE"
            MyMap.ACTFieldDisplay = "Phone"
            MyMap.OverRideField = "Business Phone"
            MyMap.ActField = "BUSINESS_PHONE"
            MyMap.ACTTable = "TBL_CONTACT"
            MyMap.SaveRecord()


        Catch ex As Exception
            ' Passes the exception object itself, not its message, with the method name as
            ' context.
            Call EventLog.LogIt(ex, "KCIPDFCommon_AddItems")
        End Try
        ' Reached after success and after a logged failure alike, so the status form is closed
        ' either way.
        wStatus.Close()
        wStatus = Nothing

    End Sub


End Module
