Imports System.Text.RegularExpressions

Namespace CustomClass
    Partial Module CustomModule
        ' The box a message gets: 1 information, 2 question (Yes/No), 3 warning, 4 error.
        Public Enum MSG_TYPE
            ''' <summary>
            ''' Many names share one value, so any alias picks the same box. Loading_Message tests
            ''' only the values 2, 3 and 4, so every other value, 1 included, gets the Information
            ''' box.
            ''' </summary>
            Information = 1 : I = 1 : INF = 1 : INFO = 1 : INFOMATION = 1 : Msg = 1 : Prompt_Message = 1 : SAV = 1 : Save = 1
            Edit = 1 : Success = 1 : SHOW_SYS_MSG = 1
            Question = 2 : Q = 2 : Asking_massage = 2 : DEL = 2 : Delete = 2 : Void = 2 : SHOW_ASK_MSG = 2
            Warning = 3 : W = 3 : WARN = 3 : Warning_Massage = 3 : Exclamation = 3 : EXC = 3 : Not_Found = 3 : SHOW_WARN_MSG = 3
            [Error] = 4 : E = 4 : EROR = 4 : Err = 4 : Error_Custom = 4 : Error_Massage = 4 : Error_Message = 4 : Exception = 4
            Critical = 4 : Danger = 4 : Loading = 4 : Save_Update_Delete = 4 : SHOW_ERR_MSG = 4
        End Enum

        ' The text a message gets; the numbers are the L00nn codes, which callers also pass as plain integers.
        Public Enum MSG_KEY
            ''' <summary>
            ''' Aliases of one number give the same text. Numbers with no text of their own in
            ''' Loading_Message, 10, 13 to 15 and 17 to 21 among them, show only their first
            ''' argument.
            ''' </summary>
            L0000 = 0 : Save = 0 : Add_Success = 0 : AddingSuccess = 0 : INSERTED = 0 : SAVE_COMPLETE = 0 : SAVE_DONE = 0
            Save_Successfully = 0 : Sql_Update_Ok = 0 : Success = 0
            L0001 = 1 : Del = 1 : Delete_Save = 1 : Delete_Successfully = 1 : DeleteSuccess = 1
            L0002 = 2 : Edit = 2 : Edit_Successfully = 2 : Update_Success = 2 : Update_Successfully = 2 : Updated = 2 : ChangeSaved = 2
            ActionSucess = 3 : Successful = 3
            Post = 4
            L0005 = 5 : Delete = 5 : Delete_Confirm = 5 : DeleteConfirm = 5 : Question_Delete = 5
            Repost = 6
            DeletePost = 7 : Post_Delete = 7
            Invoice = 8
            L0009 = 9 : Err = 9 : Biz = 9 : Catch_Msg = 9 : Critical = 9 : Error_Message = 9 : Exception = 9 : Failed = 9
            LOAD_ERROR = 9 : Log = 9 : Not_Save = 9 : Save_Error = 9 : Sql_Save_Error = 9 : System = 9 : System_Error = 9
            Unknown_Error = 9 : Cannot_Save = 9
            MSG = 10 : [Nothing] = 10
            L0011 = 11 : Invalid_Not_Exist = 11 : NotExist = 11 : Not_Exists = 11
            L0012 = 12 : NoData = 12 : NO_RECORD_FOUND = 12 : No_Result_Found = 12 : Not_Found_Message = 12 : NOTFOUND = 12
            NRF = 12 : Retrieved_No = 12 : _NOT_FOUND = 12
            L0016 = 16 : Field_Required = 16 : INPUTREQUIRED = 16 : TextBox_Empty = 16
            Data_Not_Exist = 22 : Not_Exist_Data = 22
            FIELD_INVALID = 23 : Invalid_Hidden = 23 : EMPTY_FIELD = 23
        End Enum

        ' Shows the text of Key filled with Args ({0}, {1}; unfilled ones drop out) under the caption AppMsg.
        Public Function Loading_Message(Type As MSG_TYPE, Key As MSG_KEY, ParamArray Args() As String) As Boolean
            Dim Text As String
            ' The key is matched as an Integer, so a plain number passed by a caller works like a
            ' named key. For example, 5 with "Item" and "A01" gives "Do you want to delete Item
            ' A01?".
            Select Case CInt(Key)
                Case 0 : Text = "Saved successfully: {0} {1}"
                Case 1 : Text = "Deleted successfully: {0} {1}"
                Case 2 : Text = "Updated successfully: {0} {1}"
                Case 3 : Text = "Completed successfully: {0}"
                Case 4 : Text = "Do you want to post {0} {1}?"
                Case 5 : Text = "Do you want to delete {0} {1}?"
                Case 6 : Text = "Do you want to repost {0} {1}?"
                Case 7 : Text = "Do you want to delete the posted {0} {1}?"
                Case 8 : Text = "Do you want to void {0} {1}?"
                Case 9 : Text = "An error occurred: {0}"
                Case 11, 22 : Text = "Does not exist: {0} {1}"
                Case 12 : Text = "No record found"
                Case 16 : Text = "Please fill in the required field: {0}"
                Case 23 : Text = "Invalid or missing value: {0}"
                Case Else : Text = "{0}"
            End Select
            ' When Args is Nothing the loop runs from 0 to -1 and does nothing. Each argument
            ' replaces its own placeholder wherever that placeholder appears.
            For i As Integer = 0 To If(Args Is Nothing, -1, Args.Length - 1)
                Text = Text.Replace("{" & i & "}", Args(i))
            Next
            ' Placeholders left unfilled are removed together with the spaces before them, and
            ' then trailing spaces and colons go. For example, key 0 with only "Invoice" becomes
            ' "Saved successfully: Invoice", and with no arguments it becomes "Saved
            ' successfully". The pattern matches single-digit placeholders only.
            Text = Regex.Replace(Text, " *\{\d\}", "").TrimEnd(" "c, ":"c)
            ' Only a question returns the user's choice: Yes gives True and No gives False.
            Select Case Type
                Case MSG_TYPE.Question
                    Return MessageBox.Show(Text, AppMsg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                Case MSG_TYPE.Warning
                    MessageBox.Show(Text, AppMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case MSG_TYPE.Error
                    MessageBox.Show(Text, AppMsg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show(Text, AppMsg, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
            ' Every non-question box returns False, so a True result can only mean a confirmed
            ' question.
            Return False
        End Function
    End Module
End Namespace
