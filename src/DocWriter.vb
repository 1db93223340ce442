' Produces a filled-in non-compliance letter for one violation. It copies a Word template to the
' output folder and replaces fixed placeholder words in the main document XML with the date, the
' owner's mailing header, the PIN and the site address. It then opens the result with the system's
' default handler. getHeader builds the header lines from the violation's parcel record.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging


Public Class DocWriter

    Public Sub WriteLetter(letterName As String, v As Violation)
        'Check for file existance

        Dim pin As String = If(v.ParcelInformation Is Nothing, "", v.ParcelInformation.PIN)
        ' The PIN comes first, then the violation ID, the template name and the unpadded date
        ' parts, so a letter made on month 5, day 3 ends in _5_3. When there is no parcel the name
        ' starts with an underscore. File.Copy with True overwrites a letter of the same name.
        Dim newfilename As String = String.Format("{5}_{0}_{1}_{2}_{3}_{4}", v.ViolationID, letterName, Now.Year, Now.Month, Now.Day, pin)
        Dim originalPath As String = Path.Combine(My.Settings.NonComplianceTemplateFolder, letterName)
        Dim newPath As String = Path.Combine(My.Settings.NonComplianceLettersOutputFolder, (newfilename + ".docx"))
        If Not File.Exists(originalPath) Then
            utils.ShowInfoMessage("File Does not exists: " + vbCrLf + originalPath)
            Exit Sub
        End If

        File.Copy(originalPath, newPath, True)

        Dim doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(newPath, True)
        Using (doc)

            Dim docText As String = Nothing
            ' Replacement works on the raw document XML, so the values are escaped as XML text. A
            ' placeholder that Word split across formatting runs will not match.
            Using sr As New StreamReader(doc.MainDocumentPart.GetStream)
                docText = sr.ReadToEnd()
            End Using
            'Replace the current date.
            Dim regexText As New Regex("INSERT_CURRENT_DATE")
            ' The date is inserted unescaped, in the current culture's short date format.
            docText = regexText.Replace(docText, Now.ToShortDateString())
            Dim header As Header = getHeader(v)
            regexText = New Regex("HEADER_LINE1")
            docText = regexText.Replace(docText, Security.SecurityElement.Escape(header.Line1))
            regexText = New Regex("HEADER_LINE2")
            docText = regexText.Replace(docText, Security.SecurityElement.Escape(header.Line2))
            regexText = New Regex("HEADER_LINE3")
            docText = regexText.Replace(docText, Security.SecurityElement.Escape(header.Line3))
            regexText = New Regex("HEADER_LINE4")
            docText = regexText.Replace(docText, Security.SecurityElement.Escape(header.Line4))
            regexText = New Regex("HEADER_LINE5")
            docText = regexText.Replace(docText, Security.SecurityElement.Escape(header.Line5))
            regexText = New Regex("INSERT_PIN")
            ' When there is no parcel record, pin is empty, so the placeholder is simply removed.
            If regexText.IsMatch(docText) Then
                docText = regexText.Replace(docText, Security.SecurityElement.Escape(pin))
            End If
            regexText = New Regex("INSERT_SITE_ADDRESS")
            If regexText.IsMatch(docText) Then
                docText = regexText.Replace(docText, Security.SecurityElement.Escape(v.Site_Address))

            End If
            ' FileMode.Create truncates the part stream, so the new text fully replaces the old
            ' XML whatever its length. The package is saved when doc is disposed at End Using,
            ' which comes before the file is opened below.
            Using sw As New StreamWriter(doc.MainDocumentPart.GetStream(FileMode.Create))
                sw.Write(docText)
            End Using
        End Using
        Process.Start(newPath)
    End Sub
    ''' <summary>
    ''' Line1 is assigned directly and each later value goes through AddLine. With no parcel record,
    ''' every line keeps its Header default.
    ''' </summary>
    Private Function getHeader(v As Violation) As Header
        Dim header As New Header()
        If v.ParcelInformation IsNot Nothing Then
            header.Line1 = v.ParcelInformation.Owner1
            header.AddLine(v.ParcelInformation.Owner2)
            header.AddLine(v.ParcelInformation.MailingAddress1)
            header.AddLine(v.ParcelInformation.MailingAddress2)
            header.AddLine(v.ParcelInformation.MailingAddress3)

        End If
        Return header
    End Function
End Class
