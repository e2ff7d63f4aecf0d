''' <summary>
''' Holds string labels for synchronization, record and flow states, plus the process-wide position
''' of the program. The labels are Public Shared fields rather than constants, so any code can
''' reassign them. ProgramStatus keeps the current flow, an analysis flag and two step counters in
''' shared fields that start as New Customer, True, 1 and 1. SetStatus replaces all four in one
''' call.
''' </summary>
Module AllStatusClass

    Class SyncStatus
        Public Shared NotReady As String = "NotReady"
        Public Shared Normal As String = "Normal"
        Public Shared Updated As String = "Updated"
        Public Shared Deleted As String = "Deleted"
        ''' <summary>
        ''' Combined states join the single labels with commas in the order New, Updated, Deleted.
        ''' Each one is a whole string, so a match needs that exact order and spelling.
        ''' </summary>
        Public Shared NewUpdated As String = "New,Updated"
        Public Shared NewDeleted As String = "New,Deleted" ' not need, with new will not connected to Desktop
        Public Shared NewUpdatedDeleted As String = "New,Updated,Deleted"
        Public Shared UpdatedDeleted As String = "Updated,Deleted"
        Public Shared NewRecord As String = "New"
    End Class

    Class RecordStatus
        Public Shared NewRecord As String = "New"
        Public Shared Completed As String = "Completed"
        Public Shared Inactive As String = "Inactive"
        Public Shared Death As String = "Death"
        Public Shared NoGraphic As String = "NoGraphic"

    End Class
    Class FlowStatus
        Public Shared NewCustomer As String = "New Customer"
        Public Shared UpdateCustomer As String = "Update Customer"
        Public Shared FollowUpProfile As String = "Follow-Up Profile"
        Public Shared ViewProfile As String = "View Profile"

    End Class
    Class ProgramStatus

        Public Shared currFlowStatus As String = FlowStatus.NewCustomer
        Public Shared ProcessAnalysis As Boolean = True ' Setup before procede to choose Skin and skinType
        Public Shared CaptureStep As Integer = 1
        Public Shared ResultStep As Integer = 1

        ''' <summary>
        ''' Sets all four values together. A caller that wants to change only one must pass the
        ''' current values for the other three.
        ''' </summary>
        Public Shared Sub SetStatus(ByVal Set_currFlowStatus As String, ByVal Set_ProcessAnalysis As Boolean, _
                             ByVal Set_CaptureStep As Integer, ByVal Set_ResultStep As Integer)

            currFlowStatus = Set_currFlowStatus ' Setup before procede to choose Skin and skinType
            ProcessAnalysis = Set_ProcessAnalysis
            CaptureStep = Set_CaptureStep
            ResultStep = Set_ResultStep

        End Sub


    End Class

End Module
