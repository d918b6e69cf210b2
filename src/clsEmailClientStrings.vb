''' <summary>
''' The e-mail client's texts. The forms join them, e.g. msg_ErrorIn &amp; msg_ToFieldNameString &amp;
''' msg_TextField gives "Error in the To field.".
''' </summary>
Public Class clsEmailClientStrings
    Public msg_NewMessage As String = "New message"
    Public msg_NoAccountsDefined As String = "No accounts defined."
    ''' <summary>
    ''' These are subject prefixes for replies and forwards. The main window test expects a reply
    ''' subject of Re: Braille display.
    ''' </summary>
    Public msg_ReplySubjectString As String = "Re: "
    Public msg_ForwardSubjectString As String = "Fwd: "
    Public msg_LineTag As String = "> "
    Public msg_OriginalText As String = "----- Original message -----"
    Public msg_ForwardedText As String = "----- Forwarded message -----"
    Public msg_Subject As String = "Subject"
    Public msg_Date As String = "Date"
    Public msg_FromFieldNameString As String = "From"
    Public msg_ToFieldNameString As String = "To"
    Public msg_CcFieldnameString As String = "Cc"
    Public msg_BCcFieldnameString As String = "Bcc"
    ''' <summary>
    ''' msg_ErrorIn and msg_TextField carry their own spaces, so a field name such as
    ''' msg_CcFieldnameString joins between them with no spacing of its own.
    ''' </summary>
    Public msg_ErrorIn As String = "Error in the "
    Public msg_TextField As String = " field."
    Public msg_OneOfTheEmailAddressesIsNotValid As String = "One of the e-mail addresses is not valid."
    Public msg_PleaseEnterATextInTheSubjectField As String = "Please enter a text in the Subject field."
    Public msg_OperationFailed As String = "Operation failed."
    Public msg_EmailClientError_TheStorageMediaIsReadOnly As String = "The storage media is read-only."
End Class
