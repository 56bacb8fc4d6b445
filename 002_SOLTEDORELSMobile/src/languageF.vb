''' <summary>
''' Lets the user pick the interface language in a dialog. Clicking a flag picture stores a language
''' name through addReg under "LANGUAGE", sets the shared LANGUAGE code and closes the dialog with
''' an OK result. Each caption label forwards its click to the matching picture handler, so both
''' targets act the same. Load runs a setup that FormLoaded limits to one run, and Disposed clears
''' that flag.
''' </summary>
Friend Class languageF
    Inherits System.Windows.Forms.Form
#Region "Initialisation and Dragging"

    ''' <summary>
    ''' Set by LoadForm on its first run, so later calls return at once.
    ''' </summary>
    Private FormLoaded As Boolean 'True when form has been loaded

    Private Sub LAB_English_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles LAB_English.Click
        ' The picture handler ignores its sender and arguments, so any values would do here.
        PIC_LangEnglish_Click(PIC_LangEnglish, New System.EventArgs())
    End Sub


    Private Sub LAB_German_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles LAB_German.Click
        PIC_LangGerman_Click(PIC_LangGerman, New System.EventArgs())
    End Sub


    Private Sub Label1_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        PIC_LangItaliano_Click(PIC_LangItaliano, New System.EventArgs())
    End Sub


    Private Sub Label3_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        PIC_LangNederlands_Click(PIC_LangNederlands, New System.EventArgs())
    End Sub


    Private Sub Label4_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        PIC_LangEspanol_Click(PIC_LangEspanol, New System.EventArgs())
    End Sub


    Private Sub Label5_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Label5.Click
        PIC_LangFrancais_Click(PIC_LangFrancais, New System.EventArgs())
    End Sub


    Private Sub PIC_LangEnglish_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangEnglish.Click
        ' Language
        addReg("LANGUAGE", "English")
        ' The stored name and the in-memory code differ: "English" is written through addReg,
        ' while LANGUAGE gets "UK".
        LANGUAGE = "UK"
        ' On a dialog shown with ShowDialog, setting DialogResult closes the form and returns OK
        ' to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Private Sub PIC_LangEspanol_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangEspanol.Click
        ' Language
        addReg("LANGUAGE", "Espanol")
        LANGUAGE = "SP"
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Private Sub PIC_LangFrancais_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangFrancais.Click
        ' Language
        addReg("LANGUAGE", "Francais")
        LANGUAGE = "FR"
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Private Sub PIC_LangGerman_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangGerman.Click
        ' Language
        addReg("LANGUAGE", "Deutsch")
        LANGUAGE = "GR"
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Private Sub PIC_LangItaliano_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangItaliano.Click
        ' Language
        addReg("LANGUAGE", "Italiano")
        LANGUAGE = "IT"
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Private Sub PIC_LangNederlands_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_LangNederlands.Click
        ' Language
        addReg("LANGUAGE", "Nederlands")
        LANGUAGE = "NL"
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Sub LoadForm()
        If FormLoaded = True Then
            Exit Sub
        End If
        FormLoaded = True
        ' The caption is a question-mark placeholder, so it needs no translation before a language
        ' is picked.
        Me.Text = "< ? >"

        Dim ctl As Windows.Forms.Control

        ' Me.Controls holds only the form's direct children, so controls nested in containers keep
        ' their own cursor.
        For Each ctl In Me.Controls
            ctl.Cursor = Windows.Forms.Cursors.Hand
        Next ctl

    End Sub
#End Region

    Private Sub startupF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadForm()
    End Sub

    Private Sub languageF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the guard, so LoadForm would run its setup again if it were called after
        ' disposal.
        FormLoaded = False
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Language
        addReg("LANGUAGE", "Polska")
        LANGUAGE = "PL"
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' Uses PIC_LangPolska as the sender, although PictureBox1 handles the click; the handler
        ' never reads the sender.
        PictureBox1_Click(PIC_LangPolska, New System.EventArgs())
    End Sub
End Class
