Imports RALNETEC.DataAccess
Imports CSWorkFlow

Namespace CSMsgFLow
    ''' <summary>
    ''' A message: the file (docket) of a proposal that moves from desk to desk. Table Message, one
    ''' row per message (MsgId is the proposal's DocId): its state (clsMsgCommon.MsgState), its mode
    ''' (draft or final notice), its source (class and id, e.g. 5 and the architect's ExpertID), the
    ''' designation it is with, its step in the approval sequence, the order number of its last
    ''' attachment, its check-out flag and the message it revises.
    ''' </summary>
    Public Class Message

        ''' <summary>Stage of the proposal's permission letter: 2 the final letter is issued.</summary>
        Public Enum enMessageMode
            [Default] = 0
            Notice_Final = 2
        End Enum

        ''' <summary>Source of a message: 5, from a person of the office network (the class the pages store for an expert).</summary>
        Public Enum enMsg_Source
            Intranet = 5
        End Enum

        Public Property MsgId As Long
        ''' <summary>A clsMsgCommon.MsgState value.</summary>
        Public Property State As Integer
        ''' <summary>An enMessageMode value.</summary>
        Public Property MessageMode As Integer
        Public Property MsgSrcClsId As Integer
        Public Property MsgSrcId As Long
        Public Property CurrentDesignationID As Integer
        ''' <summary>Set it before Update when the source (MsgSrcClsId, MsgSrcId) was changed; Update then writes the source too.</summary>
        Public Property MessageManagementChanged As Boolean

        ''' <summary>Loads the message of that ID into this object (a missing one keeps only the ID, so Update adds it); returns this object.</summary>
        Public Function GetMessageById(ByVal oMsgId As Object) As Message
            LoadMessage(FlowData.Num(oMsgId))
            Return Me
        End Function

        ''' <summary>Fills this object from the message's row; False when there is none.</summary>
        Protected Function LoadMessage(ByVal lMsgId As Long) As Boolean
            MsgId = lMsgId
            Dim dt As DataTable = Db.Table("SELECT * FROM Message WHERE MsgId = @p0", lMsgId)
            If dt.Rows.Count = 0 Then Return False
            Db.Fill(Me, dt.Rows(0))
            Return True
        End Function

        ''' <summary>
        ''' Saves the state and mode (and the source when MessageManagementChanged is set); a message
        ''' not in the table yet is added. The designation is written by UpdateCurrentDesignationID only.
        ''' </summary>
        Public Overridable Sub Update()
            If MsgId <= 0 Then Exit Sub
            If CLng(Db.Scalar("SELECT COUNT(*) FROM Message WHERE MsgId = @p0", MsgId)) = 0 Then
                Db.Execute("INSERT INTO Message (MsgId, State, MessageMode, MsgSrcClsId, MsgSrcId, CurrentDesignationID) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", MsgId, State, MessageMode, MsgSrcClsId, MsgSrcId, CurrentDesignationID)
            Else
                Db.Execute("UPDATE Message SET State = @p1, MessageMode = @p2 WHERE MsgId = @p0", MsgId, State, MessageMode)
                If MessageManagementChanged Then
                    Db.Execute("UPDATE Message SET MsgSrcClsId = @p1, MsgSrcId = @p2 WHERE MsgId = @p0", MsgId, MsgSrcClsId, MsgSrcId)
                End If
            End If
        End Sub

        ''' <summary>Records CurrentDesignationID as the designation the message of that ID is with.</summary>
        Public Sub UpdateCurrentDesignationID(ByVal oMsgId As Object)
            Dim lMsgId As Long = FlowData.Num(oMsgId)
            If lMsgId <= 0 Then Exit Sub
            If Db.Execute("UPDATE Message SET CurrentDesignationID = @p1 WHERE MsgId = @p0", lMsgId, CurrentDesignationID) = 0 Then
                Db.Execute("INSERT INTO Message (MsgId, CurrentDesignationID) VALUES (@p0, @p1)", lMsgId, CurrentDesignationID)
            End If
        End Sub
    End Class
End Namespace
