Imports RALNETEC.DataAccess

Namespace RALNETEC.Notification
    ''' <summary>
    ''' The queue of notifications: SMS and e-mails to send, and the messages shown on the site
    ''' (warnings to an architect, inbox messages). AddNotification queues one; a sender outside
    ''' the pages delivers the SMS and e-mail rows.
    ''' </summary>
    Public Class clsNotification

        ''' <summary>
        ''' How a notification goes out. The site's messages (BlockUser's warnings, an architect's
        ''' warning history, the inbox of Messages.aspx, ShowAllMessages' mode 3) are one kind,
        ''' so Website, Architect, ArchitectHistory and bytRaisedTo share its number.
        ''' </summary>
        Public Enum enModeType
            SMS = 1
            Email = 2
            Website = 3
            Architect = 3
            ArchitectHistory = 3
            bytRaisedTo = 3
        End Enum

        Public Property ID As Long
        Public Property Mode As Integer
        Public Property Subject As String
        Public Property Body As String
        ''' <summary>Mobile number or e-mail address (for site messages, the colour they are shown in).</summary>
        Public Property Target As String
        ''' <summary>The person the notification is for.</summary>
        Public Property TargetID As Long
        Public Property MailFrom As String
        Public Property AttachPath As String
        Public Property Code As String
        ''' <summary>1 active, 0 queued / inactive, 2 a withdrawn warning (the callers' enNotifiCationStatusTYpe).</summary>
        Public Property Status As Integer
        Public Property ProposalId As Long
        Public Property CreatedOn As DateTime
        Public Property ModifiedOn As DateTime

        ''' <summary>Queues this notification; ID is set to the new row's.</summary>
        Public Sub AddNotification()
            If CreatedOn = DateTime.MinValue Then CreatedOn = Now
            ID = Db.Insert("INSERT INTO clsNotification (Mode, Subject, Body, Target, TargetID, MailFrom, AttachPath, Code, Status, ProposalId, CreatedOn) " &
                           "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)",
                           Mode, Subject, Body, Target, TargetID, MailFrom, AttachPath, Code, Status, ProposalId, SqlDateTime(CreatedOn))
        End Sub

        ''' <summary>
        ''' The notifications of one mode for one person, newest first when bNewestFirst: all
        ''' statuses when psStatus is "", else that status; piCategory (the person's class,
        ''' column TargetClsID) and piProposalId filter when given (not "", not negative).
        ''' </summary>
        Public Function GetAllNotification(ByVal eMode As enModeType, ByVal lTargetID As Object, Optional ByVal bNewestFirst As Boolean = True,
                                           Optional ByVal psStatus As Object = "", Optional ByVal piCategory As Object = -1,
                                           Optional ByVal piProposalId As Object = "", Optional ByVal sConnName As String = "DataSource") As DataSet
            Dim oValues As New List(Of Object) From {CInt(eMode), Num(lTargetID)}
            Dim sSql As String = "SELECT * FROM clsNotification WHERE Mode = @p0 AND TargetID = @p1"
            If Given(psStatus) Then AddFilter(sSql, oValues, "Status = @v", Num(psStatus))
            If Given(piCategory) Then AddFilter(sSql, oValues, "TargetClsID = @v", Num(piCategory))
            If Given(piProposalId) AndAlso Num(piProposalId) > 0 Then AddFilter(sSql, oValues, "ProposalId = @v", Num(piProposalId))
            sSql &= If(bNewestFirst, " ORDER BY CreatedOn DESC, ID DESC", " ORDER BY CreatedOn, ID")
            Return AsDataSet(Db.Table(sSql, oValues.ToArray()))
        End Function

        ''' <summary>Loads the notification of that ID into this object; Nothing when there is none.</summary>
        Public Function GetNotificationByID(ByVal lID As Long, Optional ByVal iMode As Integer = 0, Optional ByVal sConnName As String = "DataSource") As clsNotification
            Dim dt As DataTable = Db.Table("SELECT * FROM clsNotification WHERE ID = @p0", lID)
            If dt.Rows.Count = 0 Then Return Nothing
            Db.Fill(Me, dt.Rows(0))
            Return Me
        End Function

        ''' <summary>Writes this notification back to its row (by ID).</summary>
        Public Sub Update(Optional ByVal sConnName As String = "DataSource")
            If ModifiedOn = DateTime.MinValue Then ModifiedOn = Now
            Db.Execute("UPDATE clsNotification SET Mode = @p1, Subject = @p2, Body = @p3, Target = @p4, TargetID = @p5, MailFrom = @p6, " &
                       "AttachPath = @p7, Code = @p8, Status = @p9, ProposalId = @p10, ModifiedOn = @p11 WHERE ID = @p0",
                       ID, Mode, Subject, Body, Target, TargetID, MailFrom, AttachPath, Code, Status, ProposalId, SqlDateTime(ModifiedOn))
        End Sub
    End Class
End Namespace
