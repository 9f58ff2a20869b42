' Shows, creates or edits one contact detail, made up of a description heading, a value and
' optional comments, linked to a parent row by a foreign key and a table name. One constructor
' loads an existing record and fills the controls. The other starts an empty record for a given
' parent. On submit the controls are copied into the ContactDetails object, which is then inserted
' or updated according to the form's mode.
Imports RalnoTor

Public Class frmContactDetails
    Private objContactDetails As New ContactDetails

    Private nSysRef As Integer
    Private mFK_SysRef As Integer
    Private mFK_TableRef As String
    Public Sub New(ByVal inSysref As Integer, Optional ByVal ObjectMode As ObjectStatus = ObjectStatus.StatusBrowsing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ChangeControlMode(Me, ObjectMode, True)
        nSysRef = inSysref
        objContactDetails.Load(inSysref)
        If objContactDetails.Loaded = True Then PopulateUI()
    End Sub


    Public Sub New(ByVal fkSysref As Integer, ByVal fkTableRef As String)
        InitializeComponent()
        mFK_SysRef = fkSysref
        mFK_TableRef = fkTableRef
        ' -1 marks an unsaved record; btnSubmit_Click inserts only while it still holds -1 and
        ' then keeps the key that Insert returns.
        nSysRef = -1
        ChangeControlMode(Me, ObjectStatus.StatusCreating)

        InitDescriptionCombo()
    End Sub


    Private Sub frmContactDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblComments.Visible = objContactDetails.HasComments
        txtComments.Visible = objContactDetails.HasComments
    End Sub


    Private Sub InitDescriptionCombo()
        Dim dt As DataTable = objContactDetails.GetDistinctDescription
        Me.cmbDesc.DataSource = dt
        Me.cmbDesc.DisplayMember = "Description"
        Me.cmbDesc.ValueMember = "Description"

        ' Users with this right get an editable combo and can type a new heading; everyone else
        ' can only pick an existing description.
        If LoggedUser.CurrentUser.GetUserRights("Root", "AddContactHeadings", "Add New Contact Details Headings", False) Then
            Me.cmbDesc.DropDownStyle = ComboBoxStyle.DropDown
        Else
            Me.cmbDesc.DropDownStyle = ComboBoxStyle.DropDownList
        End If

    End Sub

    Private Sub PopulateUI()
        ' The combo is bound first so that SelectedValue can match the loaded description against
        ' the bound rows.
        InitDescriptionCombo()
        With objContactDetails
            cmbDesc.SelectedValue = .Description
            If .HasComments = True Then txtComments.Text = .Comments
            txtValue.Text = .Value
            ' The parent link is kept so that submit writes it back unchanged.
            mFK_SysRef = .FK_SysRef
            mFK_TableRef = .FK_TableRef
        End With
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        With objContactDetails
            .FK_SysRef = mFK_SysRef

            .FK_TableRef = mFK_TableRef
            ' Text is used instead of SelectedValue, so a newly typed heading is saved as well.
            .Description = cmbDesc.Text
            If .HasComments Then
                .Comments = txtComments.Text
            End If
            .Value = txtValue.Text
        End With
        Try
            If objStatus = ObjectStatus.StatusCreating Then
                If nSysRef = -1 Then nSysRef = objContactDetails.Insert()
            ElseIf objStatus = ObjectStatus.StatusEditing Then
                objContactDetails.Update()
            End If
            ChangeControlMode(Me, ObjectStatus.StatusBrowsing)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' On failure the form stays open in its current mode, so the user can correct the
            ' entry and submit again.
            MessageBox.Show("The record could not be saved." & vbCrLf & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
