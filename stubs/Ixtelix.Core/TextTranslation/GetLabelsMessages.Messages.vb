' Stand-in for the maker's Ixtelix.TextTranslation messages: a message of the product's message file (or one of the library's own), shown in a message box.
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Ixtelix.TextTranslation

    Partial Public NotInheritable Class GetLabelsMessages

        ''' <summary>The library's own messages, numbered below zero so they never meet a product's.</summary>
        Public Const DeleteItem As Integer = -1
        Public Const ItemNotSaved As Integer = -2
        Public Const ChangesNotSaved As Integer = -3

        Public Enum ErrorMessages
            NewCall = -11
            SaveAccount = -12
            DeleteAccount = -13
            AccountCanceled = -14
        End Enum

        ''' <summary>Text ({0}, {1}… are the arguments), buttons and icon of each library message.</summary>
        Private Shared ReadOnly LibraryMessages As New Dictionary(Of Integer, Tuple(Of String, MessageBoxButtons, MessageBoxIcon)) From {
            {DeleteItem, Tuple.Create("Soll der Eintrag {0} gelöscht werden?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)},
            {ItemNotSaved, Tuple.Create("Der neue Eintrag {0} wurde nicht gespeichert. Jetzt speichern?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)},
            {ChangesNotSaved, Tuple.Create("Die Änderungen an {0} wurden nicht gespeichert. Jetzt speichern?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)},
            {ErrorMessages.NewCall, Tuple.Create("Es konnte kein neuer Eintrag angelegt werden:" & Environment.NewLine & "{0}", MessageBoxButtons.OK, MessageBoxIcon.Error)},
            {ErrorMessages.SaveAccount, Tuple.Create("Das Konto konnte nicht gespeichert werden:" & Environment.NewLine & "{0}", MessageBoxButtons.OK, MessageBoxIcon.Error)},
            {ErrorMessages.DeleteAccount, Tuple.Create("Das Konto konnte nicht gelöscht werden:" & Environment.NewLine & "{0}", MessageBoxButtons.OK, MessageBoxIcon.Error)},
            {ErrorMessages.AccountCanceled, Tuple.Create("Die Änderungen konnten nicht verworfen werden:" & Environment.NewLine & "{0}", MessageBoxButtons.OK, MessageBoxIcon.Error)}}

        ''' <summary>
        ''' Shows message number <paramref name="number"/> with the arguments put in and returns the
        ''' button pressed. Below zero it is one of the library's own; otherwise it comes from the
        ''' product's message file Messages_{ProductNumber}_{FileNameSuffix}.xml beside the program
        ''' (&lt;Message number="…" buttons="YesNo" icon="Question"&gt;text&lt;/Message&gt;). A
        ''' number the file does not hold is shown as its number and arguments.
        ''' </summary>
        Public Shared Function GetMsg(ByVal number As Integer, ByVal ParamArray args As String()) As DialogResult
            Dim text As String = Nothing
            Dim buttons As MessageBoxButtons = MessageBoxButtons.OK
            Dim icon As MessageBoxIcon = MessageBoxIcon.Information
            Dim known As Tuple(Of String, MessageBoxButtons, MessageBoxIcon) = Nothing
            If LibraryMessages.TryGetValue(number, known) Then
                text = known.Item1 : buttons = known.Item2 : icon = known.Item3
            Else
                Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, String.Format("Messages_{0}_{1}.xml", ProductNumber, FileNameSuffix))
                Dim msg As XElement = If(System.IO.File.Exists(file), XDocument.Load(file).Root.Elements("Message").FirstOrDefault(Function(m) CInt(m.Attribute("number")) = number), Nothing)
                If msg IsNot Nothing Then
                    text = msg.Value
                    If msg.Attribute("buttons") IsNot Nothing Then buttons = CType([Enum].Parse(GetType(MessageBoxButtons), msg.Attribute("buttons").Value), MessageBoxButtons)
                    If msg.Attribute("icon") IsNot Nothing Then icon = CType([Enum].Parse(GetType(MessageBoxIcon), msg.Attribute("icon").Value), MessageBoxIcon)
                End If
            End If
            Dim values As String() = If(args, New String() {})
            If text Is Nothing Then
                text = String.Join(Environment.NewLine, {"Meldung " & number}.Concat(values))
            Else
                text = String.Format(text, values.Cast(Of Object)().ToArray())
            End If
            Return MessageBox.Show(text, "OBOLUS", buttons, icon)
        End Function

    End Class

End Namespace
