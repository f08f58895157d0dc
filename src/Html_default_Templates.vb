''' <summary>
''' Builds German-language HTML document templates as strings, with one builder per enum kind and
''' CreateDefaultTemplate choosing among them. Each builder writes a fixed page with inline CSS and
''' fixed {{...}} tokens such as {{Jetzt_DE}}, {{Index}} or {{Vorname}}, then inserts the caller's
''' placeholder list as two-column table rows made by PlaceholderRows. The functions share no state:
''' each call uses its own StringBuilder and returns a complete document, so they can be called in
''' any order. Tokens are left unreplaced in the output, and a token that is both fixed in a layout
''' and present in the list appears twice.
''' </summary>
Module Html_default_Templates

    ''' <summary>
    ''' The members are numbered from 0, so the enum's default value, and the default of an
    ''' uninitialised field of this type, is SimpleTable, which also matches the optional
    ''' parameter's default.
    ''' </summary>
    Public Enum HtmlDefaultTemplateKind
        SimpleTable = 0
        AddressCard = 1
        Invoice = 2
        Order = 3
        ServiceProtocol = 4
        Letter = 5
    End Enum

    ''' <summary>
    ''' Passes the placeholders on unchanged to one builder. The sequence is enumerated once, inside
    ''' PlaceholderRows, so its order becomes the row order.
    ''' </summary>
    Public Function CreateDefaultTemplate(placeholders As IEnumerable(Of String), Optional kind As HtmlDefaultTemplateKind = HtmlDefaultTemplateKind.SimpleTable) As String
        Select Case kind
            Case HtmlDefaultTemplateKind.Invoice
                Return CreateInvoiceTemplate(placeholders)
            Case HtmlDefaultTemplateKind.Order
                Return CreateOrderTemplate(placeholders)
            Case HtmlDefaultTemplateKind.AddressCard
                Return CreateAddressCardTemplate(placeholders)
            Case HtmlDefaultTemplateKind.ServiceProtocol
                Return CreateServiceProtocolTemplate(placeholders)
            Case HtmlDefaultTemplateKind.Letter
                Return CreateLetterTemplate(placeholders)
            ' SimpleTable ends here, and so does any cast value outside the enum such as CType(9,
            ' HtmlDefaultTemplateKind), so every kind value yields a document.
            Case Else
                Return CreateSimpleTableTemplate(placeholders)
        End Select
    End Function

    ''' <summary>
    ''' Makes one row per placeholder, with a label cell and a value cell, indented to sit inside
    ''' the callers' table tags. An empty sequence gives an empty string and so an empty table. A
    ''' Nothing element throws on Replace, and a Nothing sequence throws in the For Each.
    ''' </summary>
    Private Function PlaceholderRows(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        For Each ph As String In placeholders
            ' Strips every brace pair, not only the outer ones, to get the label: "{{PLZ}}" gives
            ' "PLZ", "{{a}}{{b}}" gives "ab", and text without braces is kept as it is.
            Dim Spalte As String = ph.Replace("{{", "").Replace("}}", "")
            sb.AppendLine("        <tr>")
            ' Only the label is HTML-encoded, so a name such as "A&B" is shown as literal text.
            sb.AppendLine("          <td class=""label"">" & Net.WebUtility.HtmlEncode(Spalte) & "</td>")
            ' The value cell gets the placeholder verbatim, braces included, so "{{PLZ}}" becomes
            ' <td>{{PLZ}}</td> and the token text survives in the output; markup characters in it
            ' are not encoded.
            sb.AppendLine("          <td>" & ph & "</td>")
            sb.AppendLine("        </tr>")
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' This is the smallest layout: a heading, the placeholder table and a footer carrying the
    ''' {{Jetzt_DE}} token.
    ''' </summary>
    Public Function CreateSimpleTableTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>OCR Exportdokument</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; font-size: 12pt; margin: 35px; color: #222; }")
        sb.AppendLine("    h1 { font-size: 20pt; margin-bottom: 20px; }")
        sb.AppendLine("    table { border-collapse: collapse; width: 100%; }")
        sb.AppendLine("    td { border: 1px solid #ccc; padding: 7px 9px; vertical-align: top; }")
        ' The label column is fixed at 32% of the table width. This is the class that
        ' PlaceholderRows puts on each row's first cell.
        sb.AppendLine("    td.label { width: 32%; font-weight: bold; background: #f3f3f3; }")
        sb.AppendLine("    .footer { margin-top: 25px; font-size: 10pt; color: #666; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <h1>OCR Exportdokument</h1>")
        sb.AppendLine("  <table>")
        ' Uses Append rather than AppendLine because every line from PlaceholderRows already ends
        ' with a line break.
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("  </table>")
        sb.AppendLine("  <div class=""footer"">Erstellt am {{Jetzt_DE}}</div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the invoice layout: a logo box and title block, a sender line, a recipient address
    ''' made of fixed name and address tokens, the placeholder table as metadata, and a one-line
    ''' items table with zero amounts.
    ''' </summary>
    Public Function CreateInvoiceTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        ' The charset declaration matches the page only if the returned string is written out as
        ' UTF-8, and characters such as ä, ß and € depend on it.
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>Rechnung</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; font-size: 11pt; margin: 35px; color: #222; }")
        ' Flexbox with space-between pushes the logo box to the left edge and the right-aligned
        ' title block to the right edge.
        sb.AppendLine("    .top { display: flex; justify-content: space-between; align-items: flex-start; margin-bottom: 35px; }")
        sb.AppendLine("    .logo { width: 160px; height: 70px; border: 1px dashed #aaa; display: flex; align-items: center; justify-content: center; color: #777; font-size: 10pt; }")
        sb.AppendLine("    .sender { font-size: 9pt; color: #666; margin-bottom: 8px; }")
        sb.AppendLine("    .recipient { margin-top: 25px; margin-bottom: 35px; line-height: 1.45; }")
        sb.AppendLine("    h1 { font-size: 22pt; margin: 0 0 15px 0; }")
        sb.AppendLine("    .meta { border-collapse: collapse; width: 100%; margin-bottom: 25px; }")
        sb.AppendLine("    .meta td { padding: 5px 8px; border-bottom: 1px solid #ddd; }")
        sb.AppendLine("    .meta td.label { font-weight: bold; width: 35%; background: #f5f5f5; }")
        sb.AppendLine("    .items { border-collapse: collapse; width: 100%; margin-top: 20px; }")
        sb.AppendLine("    .items th, .items td { border: 1px solid #ccc; padding: 8px; }")
        sb.AppendLine("    .items th { background: #f0f0f0; text-align: left; }")
        sb.AppendLine("    .right { text-align: right; }")
        sb.AppendLine("    .footer { margin-top: 35px; font-size: 9pt; color: #666; border-top: 1px solid #ddd; padding-top: 10px; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <div class=""top"">")
        sb.AppendLine("    <div>")
        sb.AppendLine("      <div class=""logo"">Logo / Bild</div>")
        sb.AppendLine("    </div>")
        sb.AppendLine("    <div class=""right"">")
        sb.AppendLine("      <h1>Rechnung</h1>")
        sb.AppendLine("      <div>Rechnungsdatum: {{Jetzt_DE}}</div>")
        ' {{Index}} stands in as the invoice number here and again in the item row below.
        sb.AppendLine("      <div>Rechnungsnr.: {{Index}}</div>")
        sb.AppendLine("    </div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""sender"">Ihr Unternehmen · Straße Hausnr. · PLZ Ort</div>")
        sb.AppendLine("  <div class=""recipient"">")
        sb.AppendLine("    <strong>Empfänger</strong><br>")
        sb.AppendLine("    {{Vorname}} {{Nachname}}<br>")
        sb.AppendLine("    {{Straße}}<br>")
        sb.AppendLine("    {{PLZ}} {{Ort}}")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <table class=""meta"">")
        ' The rows go into the .meta table, so they take its bottom-border-only style and the 35%
        ' label width instead of full cell borders.
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("  </table>")
        sb.AppendLine("  <table class=""items"">")
        sb.AppendLine("    <tr><th>Pos.</th><th>Beschreibung</th><th class=""right"">Menge</th><th class=""right"">Einzelpreis</th><th class=""right"">Gesamt</th></tr>")
        ' Adds one fixed line item with quantity 1 and amounts of 0,00 €. The amounts are literal
        ' text with a German decimal comma and are not computed.
        sb.AppendLine("    <tr><td>1</td><td>Leistung gemäß OCR-Datensatz / Vorgang {{Index}}</td><td class=""right"">1</td><td class=""right"">0,00 €</td><td class=""right"">0,00 €</td></tr>")
        sb.AppendLine("  </table>")
        sb.AppendLine("  <div class=""footer"">Bitte Bankverbindung, Steuernummer/USt-IdNr. und Zahlungsziel ergänzen. Vorlage vor produktiver Nutzung rechtlich/steuerlich prüfen.</div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the work-order layout: two boxes side by side for customer and order data, the
    ''' placeholder table under a heading, a free-text box and two signature lines.
    ''' </summary>
    Public Function CreateOrderTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>Auftrag</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; margin: 35px; color: #222; font-size: 11pt; }")
        sb.AppendLine("    h1 { font-size: 22pt; border-bottom: 3px solid #333; padding-bottom: 8px; }")
        sb.AppendLine("    .box { border: 1px solid #bbb; padding: 14px; margin-bottom: 18px; }")
        ' Two equal grid columns hold the customer box and the order-data box that follow.
        sb.AppendLine("    .grid { display: grid; grid-template-columns: 1fr 1fr; gap: 18px; }")
        sb.AppendLine("    table { border-collapse: collapse; width: 100%; }")
        sb.AppendLine("    td { border-bottom: 1px solid #ddd; padding: 6px 8px; vertical-align: top; }")
        sb.AppendLine("    td.label { width: 35%; font-weight: bold; background: #f7f7f7; }")
        ' With two .line blocks of 45% width each, space-between places the signature lines at the
        ' left and right edges.
        sb.AppendLine("    .sign { margin-top: 60px; display: flex; justify-content: space-between; gap: 40px; }")
        sb.AppendLine("    .line { border-top: 1px solid #333; padding-top: 6px; width: 45%; font-size: 9pt; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <h1>Auftrag / Arbeitsauftrag</h1>")
        sb.AppendLine("  <div class=""grid"">")
        sb.AppendLine("    <div class=""box""><strong>Kunde</strong><br>{{Vorname}} {{Nachname}}<br>{{Straße}}<br>{{PLZ}} {{Ort}}</div>")
        ' {{Index}} is reused as the order number here, next to the {{Datei}} token.
        sb.AppendLine("    <div class=""box""><strong>Auftragsdaten</strong><br>Datum: {{Jetzt_DE}}<br>Auftragsnr.: {{Index}}<br>Datei: {{Datei}}</div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <h2>Erkannte Daten</h2>")
        sb.AppendLine("  <table>")
        ' These rows take the page-wide td rule, which draws only a bottom border, and the 35%
        ' width from td.label.
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("  </table>")
        sb.AppendLine("  <h2>Leistungsbeschreibung</h2>")
        sb.AppendLine("  <div class=""box"">Bitte Leistung, Umfang, Material, Termine und besondere Hinweise ergänzen.</div>")
        sb.AppendLine("  <div class=""sign"">")
        sb.AppendLine("    <div class=""line"">Ort, Datum / Auftraggeber</div>")
        sb.AppendLine("    <div class=""line"">Ort, Datum / Auftragnehmer</div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the address card layout: a centred white card with name and address tokens in its
    ''' header, a round image box, the placeholder table and a footer naming the source.
    ''' </summary>
    Public Function CreateAddressCardTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>Adresskarte</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; background: #f4f4f4; margin: 30px; color: #222; }")
        ' max-width together with margin auto centres the card and caps it at 760px on wide
        ' windows.
        sb.AppendLine("    .card { max-width: 760px; margin: auto; background: #fff; border-radius: 12px; padding: 28px; box-shadow: 0 2px 12px rgba(0,0,0,0.12); }")
        sb.AppendLine("    .header { display: flex; justify-content: space-between; align-items: center; border-bottom: 1px solid #ddd; padding-bottom: 15px; margin-bottom: 20px; }")
        ' border-radius 50% on an 80px square draws the image box as a circle.
        sb.AppendLine("    .avatar { width: 80px; height: 80px; border-radius: 50%; border: 1px dashed #aaa; display: flex; align-items: center; justify-content: center; color: #777; }")
        sb.AppendLine("    h1 { margin: 0; font-size: 24pt; }")
        sb.AppendLine("    .subtitle { color: #666; margin-top: 5px; }")
        sb.AppendLine("    table { border-collapse: collapse; width: 100%; margin-top: 15px; }")
        sb.AppendLine("    td { padding: 7px 4px; border-bottom: 1px solid #eee; vertical-align: top; }")
        sb.AppendLine("    td.label { width: 35%; color: #666; font-weight: bold; }")
        sb.AppendLine("    .footer { margin-top: 20px; font-size: 9pt; color: #777; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <div class=""card"">")
        sb.AppendLine("    <div class=""header"">")
        sb.AppendLine("      <div>")
        sb.AppendLine("        <h1>{{Vorname}} {{Nachname}}</h1>")
        sb.AppendLine("        <div class=""subtitle"">{{Straße}}, {{PLZ}} {{Ort}}</div>")
        sb.AppendLine("      </div>")
        sb.AppendLine("      <div class=""avatar"">Bild</div>")
        sb.AppendLine("    </div>")
        sb.AppendLine("    <table>")
        ' The rows sit one nesting level deeper here than PlaceholderRows indents them. The
        ' indentation only affects how the markup reads, not how the page renders.
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("    </table>")
        sb.AppendLine("    <div class=""footer"">Quelle: {{Datei}} · erstellt am {{Jetzt_DE}}</div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the service report layout: a title with the creation token, the placeholder table
    ''' under customer data, a note area for the work done, a four-item checklist and two signature
    ''' lines.
    ''' </summary>
    Public Function CreateServiceProtocolTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>Serviceprotokoll</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; font-size: 11pt; margin: 35px; color: #222; }")
        sb.AppendLine("    h1 { font-size: 22pt; margin-bottom: 5px; }")
        sb.AppendLine("    .sub { color: #666; margin-bottom: 25px; }")
        sb.AppendLine("    .section { margin-top: 24px; }")
        sb.AppendLine("    .section h2 { font-size: 14pt; border-bottom: 1px solid #ccc; padding-bottom: 5px; }")
        sb.AppendLine("    table { border-collapse: collapse; width: 100%; }")
        sb.AppendLine("    td { border: 1px solid #ddd; padding: 7px 9px; vertical-align: top; }")
        sb.AppendLine("    td.label { width: 32%; font-weight: bold; background: #f5f5f5; }")
        ' min-height keeps the note box at least 90px tall even though it holds only one line of
        ' prompt text.
        sb.AppendLine("    .note { min-height: 90px; border: 1px solid #bbb; padding: 10px; }")
        sb.AppendLine("    .checklist li { margin-bottom: 6px; }")
        sb.AppendLine("    .sign { margin-top: 55px; display: flex; justify-content: space-between; gap: 40px; }")
        sb.AppendLine("    .line { border-top: 1px solid #333; padding-top: 6px; width: 45%; font-size: 9pt; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <h1>Serviceprotokoll</h1>")
        sb.AppendLine("  <div class=""sub"">Erstellt am {{Jetzt_DE}} · Datei: {{Datei}}</div>")
        sb.AppendLine("  <div class=""section"">")
        sb.AppendLine("    <h2>Kundendaten / Vorgang</h2>")
        sb.AppendLine("    <table>")
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("    </table>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""section"">")
        sb.AppendLine("    <h2>Durchgeführte Arbeiten</h2>")
        sb.AppendLine("    <div class=""note"">Bitte Maßnahmen, Diagnose, verwendete Materialien und Besonderheiten ergänzen.</div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""section"">")
        sb.AppendLine("    <h2>Checkliste</h2>")
        sb.AppendLine("    <ul class=""checklist"">")
        ' The ☐ characters are plain text, not form inputs, so nothing on the page can be checked
        ' interactively.
        sb.AppendLine("      <li>☐ Daten geprüft</li>")
        sb.AppendLine("      <li>☐ Arbeit abgeschlossen</li>")
        sb.AppendLine("      <li>☐ Kunde informiert</li>")
        sb.AppendLine("      <li>☐ Nacharbeit erforderlich</li>")
        sb.AppendLine("    </ul>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""sign"">")
        sb.AppendLine("    <div class=""line"">Kunde / Auftraggeber</div>")
        sb.AppendLine("    <div class=""line"">Techniker / Bearbeiter</div>")
        sb.AppendLine("  </div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the letter layout: a sender line, a recipient block, a date line, a subject with
    ''' {{Index}}, a salutation, the placeholder table inside the body text, a closing and a source
    ''' footer.
    ''' </summary>
    Public Function CreateLetterTemplate(placeholders As IEnumerable(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html lang=""de"">")
        sb.AppendLine("<head>")
        sb.AppendLine("  <meta charset=""utf-8"">")
        sb.AppendLine("  <title>Brief</title>")
        sb.AppendLine("  <style>")
        sb.AppendLine("    body { font-family: Arial, sans-serif; font-size: 11pt; margin: 35px 45px; color: #222; line-height: 1.45; }")
        sb.AppendLine("    .sender { font-size: 8.5pt; color: #666; border-bottom: 1px solid #aaa; display: inline-block; margin-top: 30px; }")
        ' The recipient block has a fixed 95px height, so the date line below it stays in the same
        ' place whether the address fills three lines or fewer.
        sb.AppendLine("    .recipient { margin-top: 8px; height: 95px; }")
        sb.AppendLine("    .date { text-align: right; margin: 20px 0 30px 0; }")
        sb.AppendLine("    h1 { font-size: 14pt; margin-bottom: 22px; }")
        ' min-height keeps the body area at least 300px tall, however few rows the table has.
        sb.AppendLine("    .content { min-height: 300px; }")
        sb.AppendLine("    table { border-collapse: collapse; width: 100%; margin: 20px 0; font-size: 10pt; }")
        sb.AppendLine("    td { border: 1px solid #ddd; padding: 6px 8px; }")
        sb.AppendLine("    td.label { width: 32%; background: #f5f5f5; font-weight: bold; }")
        sb.AppendLine("    .footer { margin-top: 35px; font-size: 9pt; color: #666; border-top: 1px solid #ddd; padding-top: 8px; }")
        sb.AppendLine("  </style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("  <div class=""sender"">Absender · Straße Hausnr. · PLZ Ort</div>")
        sb.AppendLine("  <div class=""recipient"">")
        sb.AppendLine("    {{Vorname}} {{Nachname}}<br>")
        sb.AppendLine("    {{Straße}}<br>")
        sb.AppendLine("    {{PLZ}} {{Ort}}")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""date"">Ort, {{Jetzt_DE}}</div>")
        sb.AppendLine("  <h1>Betreff / Vorgang {{Index}}</h1>")
        sb.AppendLine("  <div class=""content"">")
        sb.AppendLine("    <p>Sehr geehrte Damen und Herren,</p>")
        sb.AppendLine("    <p>nachfolgend erhalten Sie die aus dem Dokument ermittelten Informationen.</p>")
        sb.AppendLine("    <table>")
        ' The table sits between the opening paragraph and the closing, in the smaller 10pt table
        ' font.
        sb.Append(PlaceholderRows(placeholders))
        sb.AppendLine("    </table>")
        sb.AppendLine("    <p>Mit freundlichen Grüßen</p>")
        sb.AppendLine("  </div>")
        sb.AppendLine("  <div class=""footer"">Quelle: {{Datei}}</div>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString
    End Function

End Module
