Namespace JalveMex
Partial Class SegmentDataSet
    Partial Class SegmentListsDataTable

    End Class

End Class
End Namespace
