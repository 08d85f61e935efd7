' Sends HTML mail on a background thread from a circular queue with 50 slots. QueueEmail copies
' the parameters into the slot after lastmail under queuehandle, increments mailcount and sets
' sendhandle. The send thread waits for the exit or send signal, sends the slot at firstmail,
' advances it with wraparound, and resets sendhandle when mailcount reaches zero. Close signals
' exit and joins the thread. Every send error is swallowed, so a failed mail simply disappears.
Imports solrenor.uConstants

Imports System.IO
Imports System.Net.Mail
Imports System.Net
Imports System.Text
Imports System.Threading

Public Class cMailSender
    Private Const MAXEMAILSINQUEUE As Integer = 50

    Private Class cMailParams
        Public addressto As String
        Public subject As String
        Public body As String
        Public smtpserver As String
        Public addressfrom As String
        Public username As String
        Public password As String
        Public attachments As String
        Public autodelete As Boolean
    End Class

    Private emailsbuffer(MAXEMAILSINQUEUE - 1) As cMailParams
    Private firstmail As Integer
    ''' <summary>
    ''' Starting at -1 makes the first mail land in slot 0, where firstmail also starts.
    ''' </summary>
    Private lastmail As Integer = -1
    Private mailcount As Integer

    Private exitthreadhandle As New ManualResetEvent(False)
    Private sendhandle As New ManualResetEvent(False)
    Private queuehandle As New AutoResetEvent(True)
    ''' <summary>
    ''' WaitAny returns the lowest signaled index, so exit at index 0 wins over pending mail, and
    ''' mail still queued at Close is not sent.
    ''' </summary>
    Private waithandles As ManualResetEvent() = {exitthreadhandle, sendhandle}
    Private sendthread As Thread

    Public Sub New()
        sendthread = New Thread(AddressOf sendthreadwork)
        sendthread.Start()
    End Sub

    Public Sub QueueEmail(ByVal addressto As String, ByVal subject As String, ByVal body As String, ByVal smtpserver As String, _
                          ByVal addressfrom As String, ByVal username As String, ByVal password As String, ByVal attachments As String, ByVal autodelete As Boolean)
        Dim queueindex As Integer

        queuehandle.WaitOne()

        'check for maxsize
        If mailcount = MAXEMAILSINQUEUE Then
            queuehandle.Set()
            Exit Sub
        End If

        'copy email to buffer
        queueindex = lastmail + 1
        ' Wraparound: lastmail 49 gives index 50, which becomes 0.
        If queueindex = MAXEMAILSINQUEUE Then queueindex = 0

        ' Each slot object is created once and then overwritten on reuse.
        If emailsbuffer(queueindex) Is Nothing Then emailsbuffer(queueindex) = New cMailParams
        With emailsbuffer(queueindex)
            .addressto = addressto
            .subject = subject
            .body = body
            .smtpserver = smtpserver
            .addressfrom = addressfrom
            .username = username
            .password = password
            .attachments = attachments
            .autodelete = autodelete
        End With

        'adjust queuestatus
        lastmail = queueindex
        mailcount += 1
        ' sendhandle is manual-reset, so it stays set and the send thread keeps looping while
        ' mailcount is above zero.
        sendhandle.Set()

        queuehandle.Set()
    End Sub

    Public Sub Close()
        exitthreadhandle.Set()
        sendthread.Join()
    End Sub

    Private Sub sendthreadwork()
        Dim waitresult As Integer

        While 1
            waitresult = WaitHandle.WaitAny(waithandles)
            'exit ?
            If waitresult = 0 Then Exit While
            'send email
            sendmailcore(emailsbuffer(firstmail))
            ' Only the send thread changes firstmail.
            firstmail += 1
            If firstmail = MAXEMAILSINQUEUE Then firstmail = 0
            queuehandle.WaitOne()
            mailcount -= 1
            If mailcount = 0 Then sendhandle.Reset()
            queuehandle.Set()
        End While
    End Sub

    Private Sub sendmailcore(ByVal mailparams As cMailParams)
        Dim i As Integer
        Dim attachmentstring() As String = {}
        Dim attach As Attachment
        Dim message As MailMessage
        Dim mailsmtp As SmtpClient
        Dim ex As Exception
        Dim sent As Boolean = False

        'create mail message
        Try
            ' An invalid address makes the constructor throw, and the mail is dropped.
            message = New MailMessage(mailparams.addressfrom, mailparams.addressto)
        Catch ex
            Exit Sub
        End Try

        'set message properties
        message.Subject = mailparams.subject
        message.Body = mailparams.body
        message.IsBodyHtml = True
        message.BodyEncoding = Encoding.UTF8
        message.SubjectEncoding = Encoding.UTF8

        If mailparams.attachments <> "" Then
            'add attachments
            Try
                ' attachments names a directory; all its files are attached in name order. If
                ' listing fails the array stays empty, UBound is -1 and the loop is skipped.
                attachmentstring = Directory.GetFiles(mailparams.attachments)
                Array.Sort(attachmentstring)
            Catch ex
            End Try
            For i = 0 To UBound(attachmentstring)
                Try
                    ' Every file is labeled image/jpeg whatever its content; a file that fails to
                    ' attach is skipped.
                    attach = New Attachment(attachmentstring(i), "image/jpeg")
                    attach.ContentDisposition.CreationDate = File.GetCreationTime(attachmentstring(i))
                    attach.ContentDisposition.ModificationDate = File.GetLastWriteTime(attachmentstring(i))
                    attach.ContentDisposition.ReadDate = File.GetLastAccessTime(attachmentstring(i))
                    message.Attachments.Add(attach)
                Catch ex
                End Try
            Next
        End If

        'setup email client
        mailsmtp = New SmtpClient(mailparams.smtpserver)
        ' Timeout in milliseconds, 100 seconds.
        mailsmtp.Timeout = 100000

        If Not mailparams.username = "" Then
            mailsmtp.Credentials = New NetworkCredential(mailparams.username, mailparams.password)
        End If

        'send it
        Try
            mailsmtp.Send(message)
            sent = True
        Catch ex
        End Try
        mailsmtp.Dispose()

        'dispose all attachments
        If Not message.Attachments Is Nothing Then
            ' Disposing the attachments releases their file handles before the directory may be
            ' deleted below.
            For i = 0 To message.Attachments.Count - 1
                message.Attachments(i).Dispose()
            Next
        End If
        message.Dispose()

        'delete stored attachments
        If (mailparams.attachments <> "") And mailparams.autodelete = True And sent Then
            Try
                Directory.Delete(mailparams.attachments, True)
            Catch ex
            End Try
        End If
    End Sub
End Class
