''' <summary>
''' Shows a settings dialog that copies values from the shared myAIMConfig object into its controls
''' and writes them back only on OK, and lets the user add, edit and delete away messages. Add and
''' edit open a modal NewAwayMessageWindow whose Done event goes to a handler here, so the
''' collection changes during ShowDialog, before the window is disposed; each add or delete then
''' rebuilds the list box from the collection.
''' </summary>
Public Class ConfigScreen
    Inherits System.Windows.Forms.Form

    Private AwayMessages As AwayMessageCollection

    Public Sub New(ByRef awayMessages As AwayMessageCollection, ByVal jumptostatus As Boolean)
        MyBase.New()
        Me.InitializeComponent()

        Me.AwayMessages = awayMessages
        ' Filling the list here, before Load, shows names only; those names later serve as keys
        ' into the collection.
        Me.UpdateAwayMessages()

        If (jumptostatus) Then
            ' Lets a caller open the dialog straight on the status tab.
            Me.ConfigTabs.SelectedTab = Me.tabStatus
        End If
    End Sub

    Private Sub UpdateAwayMessages()
        Dim message As AwayMessage

        ' Clearing first keeps the list an exact mirror of the collection after each change.
        Me.ListMessages.Items.Clear()

        For Each message In Me.AwayMessages.Values
            Me.ListMessages.Items.Add(message.MessageName)
        Next

    End Sub

    ''' <summary>
    ''' Closing any way other than OK leaves the config untouched, since values are written back
    ''' only in btnOK_Click.
    ''' </summary>
    Private Sub ConfigScreenLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtServer.Text = myAIMConfig.Server
        txtPort.Text = myAIMConfig.Port
        txtTimeStampFormat.Text = myAIMConfig.TimeStampFormat
        chkUseTimeStamps.Checked = myAIMConfig.UseTimeStamp
        chkLogConversations.Checked = myAIMConfig.LogConversations
        chkPlayMessageSounds.Checked = myAIMConfig.PlayMessageSounds
        chkPlayEventSounds.Checked = myAIMConfig.PlayEventSounds
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Empty boxes keep the old setting; port text such as "80.5" passes IsNumeric and CType
        ' rounds it to 80, while non-numeric text is ignored.
        If (txtServer.Text.Length > 0) Then myAIMConfig.Server = txtServer.Text
        If (IsNumeric(txtPort.Text)) Then myAIMConfig.Port = CType(txtPort.Text, Integer)
        If (txtTimeStampFormat.Text.Length > 0) Then myAIMConfig.TimeStampFormat = txtTimeStampFormat.Text

        myAIMConfig.UseTimeStamp = chkUseTimeStamps.Checked
        myAIMConfig.LogConversations = chkLogConversations.Checked
        myAIMConfig.PlayMessageSounds = chkPlayMessageSounds.Checked
        myAIMConfig.PlayEventSounds = chkPlayEventSounds.Checked

        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim awaywindow As New NewAwayMessageWindow
        awaywindow.MustSave = True
        AddHandler awaywindow.Done, AddressOf AddAwayMessage
        awaywindow.ShowDialog()
        awaywindow.Dispose()
    End Sub

    Private Sub AddAwayMessage(ByVal message As AwayMessage, ByVal save As Boolean, ByVal away As Boolean)
        ' A duplicate name is rejected and the new message dropped; the list is rebuilt only on
        ' success.
        If (Me.AwayMessages.Contains(message.MessageName)) Then
            MessageBox.Show("This message already exists.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.AwayMessages.Add(message)
            Me.UpdateAwayMessages()
        End If
    End Sub

    Private Sub EditMessage(ByVal message As AwayMessage, ByVal save As Boolean, ByVal away As Boolean)
        ' The name won't be changed because canchangename will be set to false
        Me.AwayMessages.Item(message.MessageName) = message
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim message As AwayMessage
        Dim awaywindow As NewAwayMessageWindow

        ' Without a selection nothing happens; the selected item is the name used as the key.
        If (Me.ListMessages.SelectedItem Is Nothing = False) Then
            message = Me.AwayMessages(DirectCast(Me.ListMessages.SelectedItem, String))
            awaywindow = New NewAwayMessageWindow
            awaywindow.MustSave = True
            ' With the name fixed, EditMessage replaces the entry under the same key, so the list
            ' needs no refresh.
            awaywindow.CanChangeName = False
            awaywindow.MessageName = message.MessageName
            awaywindow.Message = message.Message
            awaywindow.AutoReply = message.AutoReply
            AddHandler awaywindow.Done, AddressOf Me.EditMessage
            awaywindow.ShowDialog()
            awaywindow.Dispose()
        End If

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If (Me.ListMessages.SelectedItem Is Nothing = False) Then
            If (MessageBox.Show("Are you sure you want to delete this away message?", "Delete away message", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK) Then
                ' Cancel leaves everything as is.
                Me.AwayMessages.Remove(DirectCast(Me.ListMessages.SelectedItem, String))
                Me.UpdateAwayMessages()
            End If
        End If
    End Sub
End Class
