' Edits the single query relationship whose ID is in SelectedRelationshipID. On load, the form
' finds that entry in ThisQuery.QDRelationships, keeps its array index in IDX and copies its
' tables, columns, join type, trim setting and prefix/suffix text into the controls. OK writes the
' controls back through IDX. The delete buttons remove one or all relationships from ThisQuery and
' then unlink the matching MyLines entries.
Option Explicit On 

Public Class frmModifyRelationship
    ''' <summary>
    ''' Index into ThisQuery.QDRelationships of the relationship being edited; the Load handler sets
    ''' it and btn_OK_Click writes through it.
    ''' </summary>
    Public IDX As Integer
#Region " Color Properties "

#End Region

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub frmModifyRelationship_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        ' If the array is Nothing, the controls keep their designer defaults. The loop does not
        ' stop at the first match, so with duplicate IDs the last matching entry fills the form
        ' and sets IDX.
        If Not ThisQuery.QDRelationships Is Nothing Then
            For x = 0 To ThisQuery.QDRelationships.GetUpperBound(0)
                If ThisQuery.QDRelationships(x).ID = SelectedRelationshipID Then
                    IDX = x
                    lb_LeftTable.Text = ThisQuery.QDRelationships(x).Table1
                    lb_RightTable.Text = ThisQuery.QDRelationships(x).Table2
                    Lb_LeftColumnName.Text = ThisQuery.QDRelationships(x).field1
                    lb_RightColumnName.Text = ThisQuery.QDRelationships(x).field2
                    Select Case ThisQuery.QDRelationships(x).JoinType
                        Case QDQuery.Join_Type.Standard
                            rb_Standard.Checked = True
                        Case QDQuery.Join_Type.Left
                            rb_Left.Checked = True
                        Case QDQuery.Join_Type.Right
                            rb_Right.Checked = True
                    End Select

                    ' One checkbox stands for Trim1, Trim2 and TrimAll alike. OK saves only
                    ' TrimAll or None, so saving a Trim1 or Trim2 relationship turns it into
                    ' TrimAll.
                    Select Case ThisQuery.QDRelationships(x).JoinFunction
                        Case QDQuery.Join_Function.Trim1
                            chk_Rel_TrimFields.Checked = True
                        Case QDQuery.Join_Function.Trim2
                            chk_Rel_TrimFields.Checked = True
                        Case QDQuery.Join_Function.TrimAll
                            chk_Rel_TrimFields.Checked = True
                        Case Else
                            chk_Rel_TrimFields.Checked = False
                    End Select
                    txt_tb1Prefix.Text = ThisQuery.QDRelationships(IDX).Prefix1
                    txt_tb2Prefix.Text = ThisQuery.QDRelationships(IDX).prefix2
                    txt_tb1Suffix.Text = ThisQuery.QDRelationships(IDX).Suffix1
                    txt_tb2Suffix.Text = ThisQuery.QDRelationships(IDX).suffix2
                End If
            Next
        End If
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Only the checked button's join type is stored; if none is checked, the existing JoinType
        ' stays as it was.
        If rb_Right.Checked Then ThisQuery.QDRelationships(IDX).JoinType = QDQuery.Join_Type.Right
        If rb_Left.Checked Then ThisQuery.QDRelationships(IDX).JoinType = QDQuery.Join_Type.Left
        If rb_Standard.Checked Then ThisQuery.QDRelationships(IDX).JoinType = QDQuery.Join_Type.Standard

        If chk_Rel_TrimFields.Checked = True Then
            ThisQuery.QDRelationships(IDX).JoinFunction = QDQuery.Join_Function.TrimAll
        Else
            ThisQuery.QDRelationships(IDX).JoinFunction = QDQuery.Join_Function.None
        End If
        ThisQuery.QDRelationships(IDX).Prefix1 = txt_tb1Prefix.Text
        ThisQuery.QDRelationships(IDX).prefix2 = txt_tb2Prefix.Text
        ThisQuery.QDRelationships(IDX).Suffix1 = txt_tb1Suffix.Text
        ThisQuery.QDRelationships(IDX).suffix2 = txt_tb2Suffix.Text

        ' Only OK sets this flag; Cancel and both delete buttons leave it untouched.
        gQueryChanged = True
        Me.Close()
    End Sub

    Private Sub btn_DeleteRelationship_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeleteRelationship.Click
        If MsgBox("Are you sure you want to remove this relationship?", MsgBoxStyle.YesNo, "Delete Relationship") = MsgBoxResult.Yes Then
            ' Removes the relationship from the query first, then uses the same ID to unlink any
            ' drawn lines that referred to it.
            ThisQuery.RemoveRelationshipByid(SelectedRelationshipID)
            DeleteMyLinesRelationshipByID(SelectedRelationshipID)
            Me.Close()
        End If
    End Sub
    Private Sub DeleteMyLinesRelationshipByID(ByVal idtodelete As String)
        Dim myline As MyLine
        If Not MyLines Is Nothing Then
            For Each myline In MyLines
                ' The line objects stay in MyLines; only their RelationshipID is blanked, and
                ' Nothing slots are skipped.
                If myline IsNot Nothing AndAlso myline.RelationshipID = idtodelete Then myline.RelationshipID = ""
            Next
        End If

    End Sub
    Private Sub btn_DeleteAllRelationship_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeleteAllRelationship.Click
        If MsgBox("Are you sure you want to remove ALL relationships?", MsgBoxStyle.YesNo, "Delete Relationship") = MsgBoxResult.Yes Then
            Dim z As Integer = 0
            Dim tempid As String
            ' Walks from the last index down and reads each ID before the removal call, so the
            ' same ID is still at hand for unlinking lines.
            For z = ThisQuery.QDRelationships.Length - 1 To 0 Step -1
                tempid = ThisQuery.QDRelationships(z).ID
                ThisQuery.RemoveRelationshipByid(tempid)
                DeleteMyLinesRelationshipByID(tempid)
            Next
            Me.Close()
        End If
    End Sub


End Class
