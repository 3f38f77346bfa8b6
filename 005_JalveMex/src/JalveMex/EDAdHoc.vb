Namespace JalveMex
<Serializable()> Public Class EDAdHoc
    'There are several structures in which the relationship between
    'Queries is dependant on the columns that were drilled down on.
    'An Example of this is when a user has drilled all way down to
    'A detail query and wants to go back up to the summary query they
    'started with.  This is a very important process as it allows the
    'User to drill accross queries and be permitted reports of a much
    'Greater value. Since Columns can be in any order or any number of
    'columns can be included or excluded we need to have a method of tieing
    'columns on the summary to columns on the detail.
    'Each query then has a collection of drilldownInfo that fully defines all
    'of the possible columns that can be included on any drill down.
    'Each column holds drilldownfromquery(query info), and drilltoquery(query info), 
    'and an array that describes which parms/and fields in the detail are dirven
    'by columns/parms in the summary.  Since we are storing the queries as strings
    'we can pass in parms with the naming convention p1,p2,...pn. So for each
    'field in the array that defines the fields colToParms() if the drilltoquery
    'is: select * from tablename where col1 = ? and col2 = ? and col3 = ? and col4 = ?
    'and the array is made up of strings: "p4/tablename.field1", "P1/tablename.col2""
    'The the 4th parameter of the detail drilltoquery will be given the value of 
    'field1 from the selected record on the summary that was drilled down on.
    'The second parameter in the detail query will be given the value of the
    'Field name Tablename.Col2
    'A drilldown column can be filled when it creates the secondary query,
    'but if at run time we open a query without data it is not populated.
    'In that instance On execution of the detail query it will look at 
    'to see if you are able to populate your parameters from anywhere 
    'by drilling down.
    Public DrillDowns() As DrillDown

    Public Class DrillDown
        Public ID As String = System.Guid.NewGuid.ToString
        Public DrillDownName As String
        Public QueryName As String
        Public QueryID As String
        Public DrilltoQueryName As String
        Public DrilltoQueryID As String
        Public ColToParms() As String = Nothing
        Public DrillFromQueries As String
        Public ExecuteIf As String
        Public Sub AddColToParms(ByVal ParmNumber As Integer, ByVal FromQueryFieldName As String)
            'Multiple fields can be added to a single parameter
            'If we have not added anything yet
            If ColToParms Is Nothing Then
                ReDim Preserve ColToParms(ParmNumber - 1)
                ColToParms(ParmNumber - 1) &= FromQueryFieldName
            Else
                'If we increased the number of columns on the drill to
                If ColToParms.GetUpperBound(0) >= ParmNumber - 1 Then
                    If String.IsNullOrEmpty(ColToParms(ParmNumber - 1)) Then
                        ColToParms(ParmNumber - 1) = FromQueryFieldName
                    Else
                        ColToParms(ParmNumber - 1) &= "," & FromQueryFieldName
                    End If
                Else
                    ReDim Preserve ColToParms(ParmNumber - 1)
                    ColToParms(ParmNumber - 1) = FromQueryFieldName
                End If
            End If
        End Sub
    End Class

    Public Function NameToIndex(ByVal Name As String) As Integer
        Try
            If Not Me.DrillDowns Is Nothing Then
                For i As Integer = 0 To Me.DrillDowns.GetUpperBound(0)
                    If Me.DrillDowns(i).DrillDownName.ToUpper = Name.ToUpper Then
                        Return i
                    End If
                Next
            Else
                Return -1
            End If
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function AddDrillDown(Optional ByVal DrillDownName As String = "") As Integer
        If Me.DrillDowns Is Nothing Then
            ReDim Preserve Me.DrillDowns(0)
        Else
            ReDim Preserve Me.DrillDowns(Me.DrillDowns.GetUpperBound(0) + 1)
        End If
        Me.DrillDowns(Me.DrillDowns.GetUpperBound(0)) = New DrillDown
        Me.DrillDowns(Me.DrillDowns.GetUpperBound(0)).DrillDownName = DrillDownName
        Return Me.DrillDowns.GetUpperBound(0)
    End Function
    Public Sub RemoveDrillDown(ByVal DrillDownNameToRemove As String)
        Dim intIndex As Integer = 0
        Dim intItemToRemoveIndex As Integer = -1

        'Find the Item to remove
        For intIndex = 0 To Me.DrillDowns.GetUpperBound(0)
            If Me.DrillDowns(intIndex).DrillDownName = DrillDownNameToRemove Then
                intItemToRemoveIndex = intIndex
            End If
        Next
        If intItemToRemoveIndex = -1 Then Exit Sub
        Dim TopE As Integer = Me.DrillDowns.GetUpperBound(0)
        'If we are trying to delete the only Drilldown we must set to nothing
        If Me.DrillDowns.GetUpperBound(0) = 0 Then
            Me.DrillDowns = Nothing
        Else
            'If we are deleting the last message in the array do this
            If TopE = intItemToRemoveIndex Then
                Me.DrillDowns(TopE) = Nothing
            End If
            'Move the Items up one in the array
            Dim tmpField As DrillDown
            For intIndex = intItemToRemoveIndex To Me.DrillDowns.GetUpperBound(0) - 1
                tmpField = New DrillDown
                tmpField = Me.DrillDowns(intIndex + 1)
                Me.DrillDowns(intIndex) = tmpField
            Next

            ReDim Preserve Me.DrillDowns(TopE - 1)
        End If
    End Sub


    Sub New()
        Me.DrillDowns = Nothing
    End Sub
End Class
End Namespace
