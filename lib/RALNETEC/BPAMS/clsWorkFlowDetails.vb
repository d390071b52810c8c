Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>The levels (steps) of a workflow template.</summary>
    Public Class clsWorkFlowDetails

        ''' <summary>
        ''' GetFlowTemplateDetailsNextPrevious treats Next_Level as one step forward and any other
        ''' value, Previous_Level included, as one step back.
        ''' </summary>
        Public Enum enNextPreviuos
            Next_Level = 1
            Previous_Level = 2
        End Enum

        ''' <summary>The level after (or before) iCurrentSequence in template lTemplateID (CurrentLevel, PostID, DesignationID, ...).</summary>
        Public Function GetFlowTemplateDetailsNextPrevious(ByVal iDirection As enNextPreviuos, ByVal iCurrentSequence As Integer, ByVal lTemplateID As Long,
                                                           ByVal iWorkFlowType As Integer, ByVal iOfficeID As Integer) As DataSet
            ' Example: sequence 3 asks for LevelNo 4 going forward and 2 going back; from sequence
            ' 1 going back it asks for level 0.
            Dim iLevel As Integer = If(iDirection = enNextPreviuos.Next_Level, iCurrentSequence + 1, iCurrentSequence - 1)
            ' A WorkFlowType of 0 or less skips the template-type test; with no matching level the
            ' DataSet holds an empty table.
            Return BP_Rows.AsDataSet(Db.Table("SELECT D.LevelNo AS CurrentLevel, D.PostID, D.DesignationID, D.TemplateID FROM WorkFlowTemplateDetails D " &
                "JOIN WorkFlowTemplate T ON T.ID = D.TemplateID WHERE D.TemplateID = @p0 AND D.LevelNo = @p1 AND (@p2 <= 0 OR T.WorkFlowType = @p2)",
                lTemplateID, iLevel, iWorkFlowType))
        End Function
    End Class
End Namespace
