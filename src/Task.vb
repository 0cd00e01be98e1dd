''' <summary>
''' Task is a plain data record: an id, a Termin text, a Bemerkung text, Erledigt and Alarm flags,
''' and the Employee it is assigned to. Employee holds a name and, in editieren, loads one
''' DataGridView row of Form1 into the form's edit controls and highlights that row. Form1.saveEdit
''' and Form1.saveEditColor carry state between calls. They remember which row is highlighted and
''' its original color, so the next call can restore it before highlighting another row.
''' </summary>
Public Class Task
    ''' <summary>
    ''' Copies every argument straight into its backing field, without validation.
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal termin As String, ByVal bemerkung As String, ByVal erledigt As Boolean, ByVal alarm As Boolean, ByVal assignedTo As Employee)
        idValue = id
        assignedToValue = assignedTo
        _termin = termin
        _bemerkung = bemerkung
        _erledigt = erledigt
        _alarm = alarm
    End Sub

    ''' <summary>
    ''' Gets or sets the identifier of the Task.
    ''' </summary>
    ''' <returns>The identifier of the task.</returns>
    Private idValue As Integer
    Public Property Id() As Integer
        Get
            Return idValue
        End Get
        Set(ByVal value As Integer)
            idValue = value
        End Set
    End Property

    Private _termin As String
    Public Property Termin() As String
        Get
            Return _termin
        End Get
        Set(ByVal value As String)
            _termin = value
        End Set
    End Property

    Private _bemerkung As String
    Public Property Bemerkung() As String
        Get
            Return _bemerkung
        End Get
        Set(ByVal value As String)
            _bemerkung = value
        End Set
    End Property

    Private _erledigt As Boolean
    Public Property Erledigt() As Boolean
        Get
            Return _erledigt
        End Get
        Set(ByVal value As Boolean)
            _erledigt = value
        End Set
    End Property

    Private _alarm As Boolean
    Public Property [Alarm]() As Boolean
        Get
            Return _alarm
        End Get
        Set(ByVal value As Boolean)
            _alarm = value
        End Set
    End Property

    Private assignedToValue As Employee
    Public Property AssignedTo() As Employee
        Get
            Return assignedToValue

        End Get
        Set(ByVal value As Employee)

            assignedToValue = value
        End Set
    End Property


End Class

''' <summary>
''' Represents the repetition of a task (täglich, monatlich, jährlich or leerZeichen for none).
''' </summary>
Public Class Employee
    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub


    Private nameValue As String
    Public Property Name() As String
        Get
            Return nameValue
        End Get
        Set(ByVal value As String)

            nameValue = value
        End Set
    End Property

    ''' <summary>
    ''' Returns this same instance, so the object itself is reachable through a property.
    ''' </summary>
    Public ReadOnly Property Self() As Employee
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Returns Name, so anywhere the object is shown as text it appears as its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function


    ''' <summary>
    ''' Expects taskID to be 1-based: the grid row used is taskID - 1, so taskID 3 edits row index
    ''' 2.
    ''' </summary>
    Public Sub editieren(ByVal taskID As Integer)
        Form1.stopT1()

        ' IndexOfKey gives -1 when saveEdit is no longer a key of aktWerte, so a stale row index
        ' is discarded rather than recolored.
        If (Form1.aktWerte.IndexOfKey(Form1.saveEdit) = -1) Then
            Form1.saveEdit = -1
        End If


        ' Restores the previously highlighted row's cells to their saved color, so at most one row
        ' carries the edit color.
        If Form1.saveEdit > -1 Then
            For i As Integer = 0 To Form1.DataGridView1.Rows(Form1.saveEdit).Cells.Count - 1
                Form1.DataGridView1.Rows(Form1.saveEdit).Cells(i).Style.BackColor = Form1.saveEditColor
            Next
            Form1.saveEdit = -1
        End If

        Dim wert1 As String = Form1.DataGridView1.Rows(taskID - 1).Cells(1).Value

        ' The date picker is only updated when the cell text parses as a date; otherwise it keeps
        ' its current value.
        If IsDate(wert1) Then
            Dim datTmp As Date = wert1
            Form1.DateTimePicker1.Value = datTmp
        End If
        ' Keeps the text from the first space onward, including that space: a cell "A B" puts " B"
        ' in TextBox1.
        Form1.TextBox1.Text = wert1.Substring(wert1.IndexOf(" "))
        Form1.TextBox3.Text = Form1.DataGridView1.Rows(taskID - 1).Cells(2).Value
        Form1.CheckBox1.Checked = Form1.DataGridView1.Rows(taskID - 1).Cells(4).Value 'Alarm
        ' Stored before the recoloring below, so the next call knows which row to restore and with
        ' which color.
        Form1.saveEdit = taskID - 1
        Form1.saveEditColor = Form1.DataGridView1.Rows(taskID - 1).Cells(0).Style.BackColor
        Form1.cMind.setFarbe(Form1.aktWerte(taskID - 1), Form1.DataGridView1.Rows(taskID - 1).Cells(0).Style.BackColor)

        For i As Integer = 0 To Form1.DataGridView1.Rows(taskID - 1).Cells.Count - 1
            Form1.DataGridView1.Rows(taskID - 1).Cells(i).Style.BackColor = Form1.farbeZO("editieren")
        Next
        Form1.Button4.BackColor = Form1.farbeZO("editieren")
        Form1.Button4.Text = "speichern"
        ' An employee whose name equals leerZeichen counts as no assignment and selects
        ' RadioButton1 instead.
        If Me.Name <> Form1.leerZeichen Then
            Form1.RadioButton2.Checked = True
            Form1.ComboBox2.Text = Me.Name
        Else
            Form1.RadioButton1.Checked = True
        End If
        ' Looks up the entry through saveEdit, which was just set to this row, and warns only when
        ' it has a repetition value other than leerZeichen.
        If Form1.cMind.saveWiederholung(Form1.aktWerte(Form1.saveEdit)) <> Form1.leerZeichen Then
            Using dialogbox As New class_message_dialog
                dialogbox.info("Die Änderung wirkt sich nur auf den blau hinterlegten Eintrag aus." & vbCrLf & "Sollten zu diesen Eintrag Wiederholungen existieren," & vbCrLf & "dann bleiben diese unberücksichtigt.")
            End Using
        End If


    End Sub

End Class
