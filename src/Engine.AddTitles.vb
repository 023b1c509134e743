' Writes every header title for a listing of folders, files and their metadata, with one AddTitle
' call per title, on the Excel application held in xlApp. Thirteen fixed titles come first. Each
' is passed 0 as the first argument and a fixed position from 1 to 13. Most metadata groups
' follow, each guarded by its own start field and written with startMeta as the first argument, at
' that start plus a fixed offset, so a start of 0 skips the whole group. Each call also passes
' xlCentre or xlLeft, an Excel number-format string, FontName, a size and a group label such as
' "Photo" or "Task". Alerts are switched off before the first call and back on after the last, and
' every start field, startMeta and lenCommunicationBody is read as it stands, so they must hold
' their final values before this runs.
Partial Public Class Engine


    'this is excel stuff
    Public Sub AddTitles()

        ' Excel alerts are turned off on the application reached through xlApp before any title is
        ' written, so no Excel prompt can pause the run partway through several hundred AddTitle
        ' calls. They are turned back on as the last statement of this method. There is no error
        ' handling around the calls in between, so that restore is reached only when every
        ' AddTitle call above returns normally.
        Me.xlApp.Application.DisplayAlerts = False

        ' The fixed titles are passed 0 as the first argument and positions 1 to 13 directly, with
        ' no start field involved, so they are written on every run whatever the metadata settings
        ' are. ID is the only fixed title given the plain format "0", which shows a whole number
        ' with no thousands separator. For example, 1234 shows as 1234, where "#,##0" would show
        ' 1,234.
        AddTitle(0, 1, "ID", xlCentre, "0", FontName, FontSize, "Standard")
        ' In Excel's format syntax "#,##0" rounds to a whole number and groups thousands. For
        ' example, 1234567.4 shows as 1,234,567. A text value is shown unchanged because the
        ' format has no text section.
        AddTitle(0, 2, "Folder or File Name", xlCentre, "#,##0", FontName, FontSize, "Standard")
        ' Open, File Type and Attributes differ from the name title above only in their text and
        ' position. Each passes xlCentre, "#,##0", FontName and FontSize with the label "Standard"
        ' that all thirteen fixed titles share.
        AddTitle(0, 3, "Open", xlCentre, "#,##0", FontName, FontSize, "Standard")
        AddTitle(0, 4, "File Type", xlCentre, "#,##0", FontName, FontSize, "Standard")
        AddTitle(0, 5, "Attributes", xlCentre, "#,##0", FontName, FontSize, "Standard")
        ' Folder and File Name is the only fixed title that passes a literal size of 8 instead of
        ' FontSize. Changing FontSize therefore leaves this title at 8. It is also one of just two
        ' fixed titles that pass xlLeft; Path from Root at position 7 is the other.
        AddTitle(0, 6, "Folder and File Name", xlLeft, "#,##0", FontName, 8, "Standard")
        ' Path from Root keeps FontSize, unlike the title at position 6, so the two xlLeft titles
        ' can end up at different sizes whenever FontSize is not 8.
        AddTitle(0, 7, "Path from Root", xlLeft, "#,##0", FontName, FontSize, "Standard")
        ' "#,##0;;" has three sections: positive numbers get thousands grouping, and the negative
        ' and zero sections are empty. Under this format a negative or zero value displays as
        ' blank, so a size of 0 shows nothing while 2048 shows as 2,048.
        AddTitle(0, 8, "Size (bytes)", xlCentre, "#,##0;;", FontName, FontSize, "Standard")
        ' Indent reuses the blank-on-zero format of the size title. An indent of 0 displays as an
        ' empty cell under it, and only non-zero indents show a number.
        AddTitle(0, 9, "Indent", xlCentre, "#,##0;;", FontName, FontSize, "Standard")
        ' "dd mmm yyyy hh:mm;;" shows a two-digit day, the short month name, a four-digit year and
        ' a 24-hour time, because no AM/PM marker is given. The empty trailing sections blank out
        ' zero and negative serial values. A date value of 0 therefore shows nothing instead of
        ' Excel's day-zero date.
        AddTitle(0, 10, "Created", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "Standard")
        ' Last Accessed is called before Last Written but is given position 12. Placement comes
        ' from the second argument, not the order of the calls, so Last Written still sits at 11
        ' and Last Accessed at 12. Swapping these two lines changes nothing as long as the numbers
        ' stay with their titles.
        AddTitle(0, 12, "Last Accessed", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "Standard")
        ' Last Written uses the same four-digit-year date format as Created, so all three fixed
        ' date titles display alike. The metadata groups further down mostly pass "dd mmm yy
        ' hh:mm;;" with a two-digit year instead.
        AddTitle(0, 11, "Last Written", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "Standard")
        ' Folder closes the fixed block at position 13 with "#,##0", the format also passed at
        ' positions 2 to 7. Positions 8 and 9 pass the blank-on-zero variant, and 10 to 12 pass
        ' the date format.
        AddTitle(0, 13, "Folder", xlCentre, "#,##0", FontName, FontSize, "Standard")


        'STANDARD
        If lenStandardCommon > 0 And False Then
            AddTitle(startMeta, startStandardCommon + 0, "Kind Text", xlCentre, "0;-0;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 1, "Perceived Type", xlCentre, "0;-0;", FontName, FontSize, "System")
        End If
        If chkStandard And False Then
            AddTitle(startMeta, startStandardCommon + 2, "Date Accessed", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 3, "Date Created", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 4, "Date Modified", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 5, "Item Date", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 6, "Company", xlCentre, "0;-0;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 7, "Item Type Text", xlCentre, "0;-0;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCommon + 8, "Title", xlCentre, "0;-0;", FontName, FontSize, "System")

            AddTitle(startMeta, startStandardAuthors, "Authors", xlCentre, "dd mmm yyyy hh:mm;;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardCategories, "Categories", xlCentre, "0;-0;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardComments, "Comments", xlCentre, "0;-0;", FontName, FontSize, "System")
            AddTitle(startMeta, startStandardTags, "Keywords", xlCentre, "0;-0;", FontName, FontSize, "System")

        End If


        'STANDARDLESSCOMMON
        If startStandardLessCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startStandardLessCommon + 0, "Item Authors", xlCentre, "0;-0;", FontName, FontSize, "System")
            ' This block runs only when startStandardLessCommon is non-zero. Item Authors takes
            ' offset 0 and Item Participants offset 1 from that start, so a start of 40 places
            ' them at 40 and 41. "0;-0;" shows positives as whole numbers, negatives with a
            ' leading minus and zero as blank. For example, 3.6 shows as 4, -2 as -2, and 0 as
            ' nothing. The label passed here is "System", not "Standard".
            AddTitle(startMeta, startStandardLessCommon + 1, "Item Participants", xlCentre, "0;-0;", FontName, FontSize, "System")


        End If


        '-------------------------------------------------------------------------------------------------
        'DOCUMENT
        '-------------------------------------------------------------------------------------------------

        'DOCUMENTCOMMON   
        If startDocumentCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startDocumentCommon + 0, "Byte Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' startDocumentCommon is the first of ten consecutive positions, offsets 0 to 9. With
            ' a start of 20, Byte Count lands on 20 and Word Count on 29. Any other group that
            ' uses startMeta and starts between 20 and 29 would be given some of the same
            ' positions, so group starts need to stay at least the group's size apart.
            AddTitle(startMeta, startDocumentCommon + 1, "Character Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' The document dates pass "dd mmm yy hh:mm;;", with a two-digit year where the fixed
            ' dates at positions 10 to 12 show four digits. The empty trailing sections still
            ' blank out a zero value, so an unset date shows nothing.
            AddTitle(startMeta, startDocumentCommon + 2, "Date Created", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Document")
            ' Date Printed and Date Saved share the date format of Date Created, so all three
            ' document dates display the same way. Only their offsets, 3 and 4, distinguish them
            ' from offset 2.
            AddTitle(startMeta, startDocumentCommon + 3, "Date Printed", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentCommon + 4, "Date Saved", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Document")
            ' Last Author is text, but it passes "0;-0;" like the counts. A number format has no
            ' effect on a text value, so the name displays unchanged.
            AddTitle(startMeta, startDocumentCommon + 5, "Last Author", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' Line Count, Page Count, Paragraph Count and Word Count all pass "0;-0;". A count of
            ' 0 displays as blank while any positive count shows as a whole number.
            AddTitle(startMeta, startDocumentCommon + 6, "Line Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentCommon + 7, "Page Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentCommon + 8, "Paragraph Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' Word Count at offset 9 is the last document title, which fixes this group's size at
            ' ten positions. A title appended here would take offset 10, and the group reserving
            ' these positions would have to grow to match.
            AddTitle(startMeta, startDocumentCommon + 9, "Word Count", xlCentre, "0;-0;", FontName, FontSize, "Document")

        End If


        'DOCUMENTLESSTCOMMON   
        If startDocumentLessCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startDocumentLessCommon + 0, "Client ID", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' startDocumentLessCommon spans fifteen positions, offsets 0 to 14. These titles use
            ' the same "Document" label as the group above, so the label alone does not tell the
            ' two document groups apart; only their positions do.
            AddTitle(startMeta, startDocumentLessCommon + 1, "Contributor", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 2, "Division", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 3, "Document ID", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' Hidden Slide Count, Multimedia Clip Count, Note Count and Slide Count are counts
            ' passed "0;-0;". Zero displays as blank and negatives keep their minus sign.
            AddTitle(startMeta, startDocumentLessCommon + 4, "Hidden Slide Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 5, "Manager", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 6, "Multimedia Clip Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 7, "Note Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 8, "Presentation Format", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' Revision Number and Version pass the whole-number format "0;-0;". A value with a
            ' fractional part would be rounded to the nearest whole number when displayed.
            AddTitle(startMeta, startDocumentLessCommon + 9, "Revision Number", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 10, "Security", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 11, "Slide Count", xlCentre, "0;-0;", FontName, FontSize, "Document")
            AddTitle(startMeta, startDocumentLessCommon + 12, "Template", xlCentre, "0;-0;", FontName, FontSize, "Document")
            ' "[hh]:mm:ss;;" puts the hours in brackets so Excel shows total elapsed hours instead
            ' of wrapping at 24. A value of 1.5 days displays as 36:00:00, and 0 displays as blank
            ' because of the empty third section.
            AddTitle(startMeta, startDocumentLessCommon + 13, "Total Editing Time", xlCentre, "[hh]:mm:ss;;", FontName, FontSize, "Document")
            ' Version at offset 14 is the last title of this group, so a following group needs to
            ' start at least fifteen positions after startDocumentLessCommon.
            AddTitle(startMeta, startDocumentLessCommon + 14, "Version", xlCentre, "0;-0;", FontName, FontSize, "Document")

        End If

        '-------------------------------------------------------------------------------------------------
        'PHOTO
        '-------------------------------------------------------------------------------------------------

        'PHOTOCOMMON
        If startPhotoCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startPhotoCommon + 0, "Aperture", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")
            ' The photo group starting at startPhotoCommon holds twelve titles at offsets 0 to 11.
            ' Each title is labelled "Photo", the same label the larger photo group below uses.
            AddTitle(startMeta, startPhotoCommon + 1, "Brightness", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 2, "Camera Manufacturer", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 3, "Camera Model", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 4, "Camera Serial Number", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Date Taken uses the two-digit-year date-and-time format, so a zero serial value
            ' shows as blank rather than as a day-zero date.
            AddTitle(startMeta, startPhotoCommon + 5, "Date Taken", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Photo")
            ' Aperture, Digital Zoom, F Number and Focal Length pass "0.000;-0.000;", the only
            ' formats in this group with decimals. A value of 2.8 shows as 2.800, 0.0004 rounds to
            ' 0.000, and an exact zero shows blank through the empty third section.
            AddTitle(startMeta, startPhotoCommon + 6, "Digital Zoom", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 7, "Exposure Bias", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 8, "Exposure Index", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Flash passes the whole-number format like Brightness and the exposure titles. A
            ' fractional value would display rounded, so 0.5 shows as 1.
            AddTitle(startMeta, startPhotoCommon + 9, "Flash", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoCommon + 10, "F Number", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")
            ' Focal Length at offset 11 closes this group. Its twelve positions run from
            ' startPhotoCommon to startPhotoCommon + 11.
            AddTitle(startMeta, startPhotoCommon + 11, "Focal Length", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")

        End If


        'PHOTOLESSTCOMMON   
        If startPhotoLessCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startPhotoLessCommon + 0, "Aperture Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' startPhotoLessCommon opens the largest group here, 73 titles at offsets 0 to 72.
            ' With a start of 100, Aperture Denominator lands on 100 and White Balance Text on
            ' 172. Titles follow the alphabetical order of their names with spaces ignored, so F
            ' Number at 25 and 26 comes after Flash Text at 24. A title inserted in the middle
            ' means every later offset moves up by one.
            AddTitle(startMeta, startPhotoLessCommon + 1, "Aperture Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 2, "Brightness Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Each denominator and numerator pair sits on two consecutive offsets with Denominator
            ' first, as Brightness does at offsets 2 and 3. Code that fills a pair needs to keep
            ' that order.
            AddTitle(startMeta, startPhotoLessCommon + 3, "Brightness Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 4, "Contrast", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Contrast and Contrast Text take adjacent offsets 4 and 5. The same value-then-Text
            ' pairing recurs for Exposure Program, Gain Control, Metering Mode, Orientation,
            ' Photometric Interpretation, Program Mode, Saturation, Sharpness and White Balance.
            AddTitle(startMeta, startPhotoLessCommon + 5, "Contrast Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 6, "Digital Zoom Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 7, "Digital Zoom Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 8, "Event", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Event at offset 8 sorts before the title at offset 9 because the comparison ignores
            ' case and spaces. A new title beginning with E has to be placed by that same rule to
            ' keep the sequence consistent.
            AddTitle(startMeta, startPhotoLessCommon + 9, "E X I F Version", xlCentre, "0;-0;", FontName, FontSize, "Photo")

            ' The exposure bias pair takes offsets 10 and 11, immediately after offset 9, so the
            ' block stays contiguous across the blank line above.
            AddTitle(startMeta, startPhotoLessCommon + 10, "Exposure Bias Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 11, "Exposure Bias Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")

            ' The exposure index pair at 12 and 13 continues without a gap. Blank lines in this
            ' block are only layout, and the offsets run 0 to 72 with no skipped number.
            AddTitle(startMeta, startPhotoLessCommon + 12, "Exposure Index Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 13, "Exposure Index Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 14, "Exposure Program", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 15, "Exposure Program Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Exposure Time is the only title in this file with four decimals, "0.0000;-0.0000;".
            ' A value of 0.004 shows as 0.0040, where three decimals would show 0.004 and a
            ' shorter exposure such as 0.00025 would round to 0.000 under three.
            AddTitle(startMeta, startPhotoLessCommon + 16, "Exposure Time", xlCentre, "0.0000;-0.0000;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 17, "Exposure Time Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 18, "Exposure Time Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Flash Energy has a plain value at 19 followed by its denominator at 20 and numerator
            ' at 21. This three-title pattern repeats for Focal Plane X Resolution, Focal Plane Y
            ' Resolution, Gain Control, Max Aperture, Shutter Speed and Subject Distance.
            AddTitle(startMeta, startPhotoLessCommon + 19, "Flash Energy", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 20, "Flash Energy Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 21, "Flash Energy Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 22, "Flash Manufacturer", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 23, "Flash Model", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 24, "Flash Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 25, "F Number Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 26, "F Number Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 27, "Focal Length Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Focal Length In Film at offset 28 sits between the focal length denominator at 27
            ' and numerator at 29, because "In" sorts between "Denominator" and "Numerator". The
            ' pair is split here rather than kept side by side.
            AddTitle(startMeta, startPhotoLessCommon + 28, "Focal Length In Film", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 29, "Focal Length Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 30, "Focal Plane X Resolution", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 31, "Focal Plane X Resolution Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 32, "Focal Plane X Resolution Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 33, "Focal Plane Y Resolution", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 34, "Focal Plane Y Resolution Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 35, "Focal Plane Y Resolution Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 36, "Gain Control", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 37, "Gain Control Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 38, "Gain Control Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 39, "Gain Control Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 40, "I S O Speed", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 41, "Lens Manufacturer", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 42, "Lens Model", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 43, "Light Source", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 44, "Maker Note", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 45, "Maker Note Offset", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Max Aperture passes three decimals like the apertures of the group above. Its
            ' denominator and numerator at 47 and 48 pass the whole-number format, so the ratio
            ' shows with decimals and its parts as integers.
            AddTitle(startMeta, startPhotoLessCommon + 46, "Max Aperture", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 47, "Max Aperture Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 48, "Max Aperture Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 49, "Metering Mode", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 50, "Metering Mode Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 51, "Orientation", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 52, "Orientation Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' People Names and Related Sound File are text titles given the whole-number format,
            ' which leaves text values displayed as they are.
            AddTitle(startMeta, startPhotoLessCommon + 53, "People Names", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 54, "Photometric Interpretation", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 55, "Photometric Interpretation Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 56, "Program Mode", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 57, "Program Mode Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 58, "Related Sound File", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 59, "Saturation", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 60, "Saturation Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 61, "Sharpness", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 62, "Sharpness Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' Shutter Speed passes "0.000;-0.000;", so a negative value shows with a minus sign
            ' and three decimals, such as -1.500, while zero is blank.
            AddTitle(startMeta, startPhotoLessCommon + 63, "Shutter Speed", xlCentre, "0.000;-0.000;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 64, "Shutter Speed Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 65, "Shutter Speed Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 66, "Subject Distance", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 67, "Subject Distance Denominator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 68, "Subject Distance Numerator", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 69, "Tag View Aggregate", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 70, "Transcoded For Sync", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            AddTitle(startMeta, startPhotoLessCommon + 71, "White Balance", xlCentre, "0;-0;", FontName, FontSize, "Photo")
            ' White Balance Text at offset 72 is the final title. The group therefore needs 73
            ' free positions from startPhotoLessCommon onward before the next group begins.
            AddTitle(startMeta, startPhotoLessCommon + 72, "White Balance Text", xlCentre, "0;-0;", FontName, FontSize, "Photo")

        End If


        '-------------------------------------------------------------------------------------------------
        'PHOTOGPS
        '-------------------------------------------------------------------------------------------------
        If startPhotoGPS <> 0 Then
            'set the titles
            AddTitle(startMeta, startPhotoGPS + 0, "Altitude", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' startPhotoGPS spans 52 titles at offsets 0 to 51, all passing "0;-0;" and the label
            ' "PhotoGPS". With a start of 200 the last title, Version ID, lands on 251.
            AddTitle(startMeta, startPhotoGPS + 1, "Altitude Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 2, "Altitude Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Altitude fills four consecutive offsets, 0 to 3: value, Denominator, Numerator, then
            ' Ref. Dest Bearing, Dest Distance, Dest Latitude, Dest Longitude, Img Direction,
            ' Latitude, Longitude, Speed and Track repeat that four-offset pattern.
            AddTitle(startMeta, startPhotoGPS + 3, "Altitude Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 4, "Area Information", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 5, "Date", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 6, "Dest Bearing", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 7, "Dest Bearing Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 8, "Dest Bearing Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' The pattern places Ref last, so Dest Bearing Ref is at 9 after its value at 6. Each
            ' four-offset set starts where the previous set ended.
            AddTitle(startMeta, startPhotoGPS + 9, "Dest Bearing Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 10, "Dest Distance", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 11, "Dest Distance Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 12, "Dest Distance Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 13, "Dest Distance Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 14, "Dest Latitude", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 15, "Dest Latitude Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 16, "Dest Latitude Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 17, "Dest Latitude Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 18, "Dest Longitude", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 19, "Dest Longitude Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 20, "Dest Longitude Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 21, "Dest Longitude Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Differential at 22 has no parts, so DOP at 23 to 25 has only three titles, value,
            ' Denominator and Numerator, without a Ref.
            AddTitle(startMeta, startPhotoGPS + 22, "Differential", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 23, "DOP", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 24, "DOP Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 25, "DOP Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 26, "Img Direction", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 27, "Img Direction Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 28, "Img Direction Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 29, "Img Direction Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Latitude occupies offsets 30 to 33 and Longitude 34 to 37. Latitude Ref is therefore
            ' at startPhotoGPS + 33 and Longitude Ref at startPhotoGPS + 37.
            AddTitle(startMeta, startPhotoGPS + 30, "Latitude", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 31, "Latitude Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 32, "Latitude Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 33, "Latitude Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 34, "Longitude", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 35, "Longitude Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 36, "Longitude Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 37, "Longitude Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Map Datum, Measure Mode, Processing Method and Satellites take single offsets 38 to
            ' 41 between the longitude and speed sets.
            AddTitle(startMeta, startPhotoGPS + 38, "Map Datum", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 39, "Measure Mode", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 40, "Processing Method", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 41, "Satellites", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 42, "Speed", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 43, "Speed Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 44, "Speed Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 45, "Speed Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Status at 46 is a single title between the Speed set at 42 to 45 and the Track set
            ' at 47 to 50.
            AddTitle(startMeta, startPhotoGPS + 46, "Status", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 47, "Track", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 48, "Track Denominator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 49, "Track Numerator", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            AddTitle(startMeta, startPhotoGPS + 50, "Track Ref", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")
            ' Version ID at offset 51 is the last GPS title, so the next group must begin at least
            ' 52 positions after startPhotoGPS.
            AddTitle(startMeta, startPhotoGPS + 51, "Version ID", xlCentre, "0;-0;", FontName, FontSize, "PhotoGPS")

        End If


        '-------------------------------------------------------------------------------------------------
        'IMAGE
        '-------------------------------------------------------------------------------------------------
        If startImage <> 0 Then
            'set the titles
            AddTitle(startMeta, startImage + 0, "Bit Depth", xlCentre, "0;-0;", FontName, FontSize, "Image")
            ' startImage spans fourteen titles at offsets 0 to 13, labelled "Image". Every title
            ' here passes the whole-number format, so a value of 0 displays as blank.
            AddTitle(startMeta, startImage + 1, "Color Space", xlCentre, "0;-0;", FontName, FontSize, "Image")
            ' Compressed Bits Per Pixel uses three consecutive offsets, 2 to 4: the value, then
            ' its denominator and numerator.
            AddTitle(startMeta, startImage + 2, "Compressed Bits Per Pixel", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 3, "Compressed Bits Per Pixel Denominator", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 4, "Compressed Bits Per Pixel Numerator", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 5, "Compression", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 6, "Compression Text", xlCentre, "0;-0;", FontName, FontSize, "Image")
            ' Dimensions is likely text and passes the whole-number format, which leaves text
            ' unchanged. Horizontal Size and Vertical Size at 9 and 13 display as whole numbers.
            AddTitle(startMeta, startImage + 7, "Dimensions", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 8, "Horizontal Resolution", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 9, "Horizontal Size", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 10, "Image I D", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 11, "Resolution Unit", xlCentre, "0;-0;", FontName, FontSize, "Image")
            AddTitle(startMeta, startImage + 12, "Vertical Resolution", xlCentre, "0;-0;", FontName, FontSize, "Image")
            ' Vertical Size at offset 13 is the last image title, so fourteen positions are needed
            ' from startImage.
            AddTitle(startMeta, startImage + 13, "Vertical Size", xlCentre, "0;-0;", FontName, FontSize, "Image")

        End If

        '-------------------------------------------------------------------------------------------------
        'MEDIA
        '-------------------------------------------------------------------------------------------------
        If startMedia <> 0 Then
            'set the titles
            AddTitle(startMeta, startMedia + 0, "Author Url", xlCentre, "0;-0;", FontName, FontSize, "Media")
            ' startMedia spans 32 titles at offsets 0 to 31, labelled "Media". Two pass a date
            ' format and one passes an elapsed-time format. All the rest pass "0;-0;".
            AddTitle(startMeta, startMedia + 1, "Average Level", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 2, "Class Primary I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 3, "Class Secondary I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 4, "Collection Group I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 5, "Collection I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 6, "Content Distributor", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 7, "Content I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 8, "Creator Application", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 9, "Creator Application Version", xlCentre, "0;-0;", FontName, FontSize, "Media")
            ' Date Encoded and Date Released pass the two-digit-year date-and-time format, with
            ' zero shown as blank.
            AddTitle(startMeta, startMedia + 10, "Date Encoded", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 11, "Date Released", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Media")
            ' Duration passes "[hh]:mm:ss;;", so a value of 0.125 days shows as 03:00:00 and 2
            ' days as 48:00:00 instead of wrapping back to zero hours.
            AddTitle(startMeta, startMedia + 12, "Duration", xlCentre, "[hh]:mm:ss;;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 13, "D V D I D", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 14, "Encoded By", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 15, "Encoding Settings", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 16, "Frame Count", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 17, "M C D I", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 18, "Metadata Content Provider", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 19, "Producer", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 20, "Promotion Url", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 21, "Protection Type", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 22, "Provider Rating", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 23, "Provider Style", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 24, "Publisher", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 25, "Subscription Content Id", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 26, "Sub Title", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 27, "Unique File Identifier", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 28, "User No Auto Info", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 29, "User Web Url", xlCentre, "0;-0;", FontName, FontSize, "Media")
            AddTitle(startMeta, startMedia + 30, "Writer", xlCentre, "0;-0;", FontName, FontSize, "Media")
            ' Year passes "0;-0;" with no thousands grouping, so a four-digit number shows with no
            ' comma. Under "#,##0" it would gain a separator after the first digit.
            AddTitle(startMeta, startMedia + 31, "Year", xlCentre, "0;-0;", FontName, FontSize, "Media")

        End If


        '-------------------------------------------------------------------------------------------------
        'AUDIO
        '-------------------------------------------------------------------------------------------------
        If startAudio <> 0 Then
            'set the titles
            AddTitle(startMeta, startAudio + 0, "Channel Count", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            ' startAudio spans ten titles at offsets 0 to 9. Compression, Encoding Bitrate, Sample
            ' Size, Stream Name and Stream Number also appear in the video group. The "Audio" and
            ' "Video" labels and the different start fields are what keep those same-named titles
            ' apart.
            AddTitle(startMeta, startAudio + 1, "Compression", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 2, "Encoding Bitrate", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 3, "Format", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 4, "Is Variable Bit Rate", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 5, "Peak Value", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 6, "Sample Rate", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 7, "Sample Size", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            AddTitle(startMeta, startAudio + 8, "Stream Name", xlCentre, "0;-0;", FontName, FontSize, "Audio")
            ' Stream Number at offset 9 closes the audio group at ten positions.
            AddTitle(startMeta, startAudio + 9, "Stream Number", xlCentre, "0;-0;", FontName, FontSize, "Audio")

        End If


        '-------------------------------------------------------------------------------------------------
        'VIDEO
        '-------------------------------------------------------------------------------------------------
        If startVideo <> 0 Then
            'set the titles
            AddTitle(startMeta, startVideo + 0, "Compression", xlCentre, "0;-0;", FontName, FontSize, "Video")
            ' startVideo spans fourteen titles at offsets 0 to 13 with the label "Video". The
            ' group is in alphabetical order apart from the spaced letters of the title at offset
            ' 3.
            AddTitle(startMeta, startVideo + 1, "Director", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 2, "Encoding Bitrate", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 3, "Four C C", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 4, "Frame Height", xlCentre, "0;-0;", FontName, FontSize, "Video")
            ' Frame Rate passes the whole-number format, so a rate with a fractional part displays
            ' rounded to the nearest whole number.
            AddTitle(startMeta, startVideo + 5, "Frame Rate", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 6, "Frame Width", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 7, "Horizontal Aspect Ratio", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 8, "Sample Size", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 9, "Stream Name", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 10, "Stream Number", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 11, "Total Bitrate", xlCentre, "0;-0;", FontName, FontSize, "Video")
            AddTitle(startMeta, startVideo + 12, "Transcoded For Sync", xlCentre, "0;-0;", FontName, FontSize, "Video")
            ' Vertical Aspect Ratio at offset 13 is the last video title.
            AddTitle(startMeta, startVideo + 13, "Vertical Aspect Ratio", xlCentre, "0;-0;", FontName, FontSize, "Video")

        End If


        '-------------------------------------------------------------------------------------------------
        'MUSIC
        '-------------------------------------------------------------------------------------------------

        If startMusic <> 0 Then
            'set the titles
            AddTitle(startMeta, startMusic + 0, "Album Artist", xlCentre, "0;-0;", FontName, FontSize, "Music")
            ' startMusic spans eighteen titles at offsets 0 to 17, labelled "Music". Every title
            ' passes "0;-0;", so numeric fields such as Beats Per Minute and Track Number show as
            ' whole numbers, and zero shows blank.
            AddTitle(startMeta, startMusic + 1, "Album I D", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 2, "Album Title", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 3, "Artist", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 4, "Beats Per Minute", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 5, "Composer", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 6, "Conductor", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 7, "Content Group Description", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 8, "Display Artist", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 9, "Genre", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 10, "Initial Key", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 11, "Is Compilation", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 12, "Lyrics", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 13, "Mood", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 14, "Part Of Set", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 15, "Period", xlCentre, "0;-0;", FontName, FontSize, "Music")
            AddTitle(startMeta, startMusic + 16, "Synchronized Lyrics", xlCentre, "0;-0;", FontName, FontSize, "Music")
            ' Track Number at offset 17 closes the music group, so eighteen positions are needed
            ' from startMusic.
            AddTitle(startMeta, startMusic + 17, "Track Number", xlCentre, "0;-0;", FontName, FontSize, "Music")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOK
        '-------------------------------------------------------------------------------------------------
        If startOutlook <> 0 Then
            ' startOutlook spans five titles at offsets 0 to 4, labelled "Outlook". Unlike the
            ' other blocks, these are not in alphabetical order, so a new title appended at offset
            ' 5 leaves the existing ones where they are.
            AddTitle(startMeta, startOutlook + 0, "Message Class", xlCentre, "0;-0;", FontName, FontSize, "Outlook")
            AddTitle(startMeta, startOutlook + 1, "Subject", xlCentre, "0;-0;", FontName, FontSize, "Outlook")
            ' Keywords here is labelled "Outlook" and placed from startOutlook. It is separate
            ' from the Keywords title in the "System" block above, which is placed from
            ' startStandardTags.
            AddTitle(startMeta, startOutlook + 2, "Keywords", xlCentre, "0;-0;", FontName, FontSize, "Outlook")
            AddTitle(startMeta, startOutlook + 3, "Display To", xlCentre, "0;-0;", FontName, FontSize, "Outlook")
            ' Message Delivery Time passes the two-digit-year date-and-time format, the only date
            ' among the five Outlook titles.
            AddTitle(startMeta, startOutlook + 4, "Message Delivery Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Outlook")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKCALENDAR
        '-------------------------------------------------------------------------------------------------
        If startCalendar <> 0 Then
            'set the titles
            AddTitle(startMeta, startCalendar + 0, "Appointment Start Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Calendar")

            AddTitle(startMeta, startCalendar + 0, "Appointment Start Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Calendar")
            ' The calendar group spans offsets 0 to 10 from startCalendar, with the label
            ' "Calendar". Its start and end times both pass the two-digit-year date-and-time
            ' format.
            AddTitle(startMeta, startCalendar + 1, "Appointment End Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 2, "Appointment Message Class", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 3, "Busy Status", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            ' Duration passes "[hh]:mm:ss;;" so a meeting of 0.0625 days shows as 01:30:00. The
            ' same format is used for the media and journal durations.
            AddTitle(startMeta, startCalendar + 4, "Duration", xlCentre, "[hh]:mm:ss;;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 5, "Label", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 6, "Location", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 7, "Meeting Status", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 8, "Recurrence Pattern Description", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            AddTitle(startMeta, startCalendar + 9, "Response Status", xlCentre, "0;-0;", FontName, FontSize, "Calendar")
            ' Time Zone at offset 10 is the last calendar title, so eleven positions are needed
            ' from startCalendar.
            AddTitle(startMeta, startCalendar + 10, "Time Zone", xlCentre, "0;-0;", FontName, FontSize, "Calendar")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKCONTACTCOMMON
        '-------------------------------------------------------------------------------------------------

        If startContactCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startContactCommon + 0, "File As", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            ' startContactCommon spans 38 titles at offsets 0 to 37, labelled "ContactCommon". The
            ' three positions after File As come before five business address titles at 3 to 8,
            ' two business phones, then home and other address blocks, and finally three email
            ' blocks.
            AddTitle(startMeta, startContactCommon + 1, "Primary Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 2, "Selected Mailing Address", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 3, "Business Address Street", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            ' Each business and home address has the same five parts (Street, City, State, Postal
            ' Code, Country) plus Post Office Box, on six consecutive offsets. Business runs from
            ' 3 to 8 and home from 11 to 16.
            AddTitle(startMeta, startContactCommon + 4, "Business Address City", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 5, "Business Address State", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 6, "Business Address Postal Code", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 7, "Business Address Country", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 8, "Business Address Post Office Box", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 9, "Business Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 10, "Business Phone2", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 11, "Home Address Street", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 12, "Home Address City", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 13, "Home Address State", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 14, "Home Address Postal Code", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 15, "Home Address Country", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 16, "Home Address Post Office Box", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 17, "Home Fax", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 18, "Home Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 19, "Home Phone2", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            ' The Other Address set at 20 to 24 has only five parts, with no Post Office Box.
            ' Other Phone at 25 follows directly after Country.
            AddTitle(startMeta, startContactCommon + 20, "Other Address Street", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 21, "Other Address City", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 22, "Other Address State", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 23, "Other Address Postal Code", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 24, "Other Address Country", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 25, "Other Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            ' Each email block is four consecutive offsets: Address, Display As, Display Name,
            ' Type. Email n's Address is therefore at 26 + 4 × (n − 1). Email2 starts at 30 and
            ' Email3 at 34, and the group ends at 37.
            AddTitle(startMeta, startContactCommon + 26, "Email1 Address", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 27, "Email1 Display As", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 28, "Email1 Display Name", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 29, "Email1 Type", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 30, "Email2 Address", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 31, "Email2 Display As", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 32, "Email2 Display Name", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 33, "Email2 Type", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 34, "Email3 Address", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 35, "Email3 Display As", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            AddTitle(startMeta, startContactCommon + 36, "Email3 Display Name", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")
            ' Email3 Type at offset 37 is the last common contact title.
            AddTitle(startMeta, startContactCommon + 37, "Email3 Type", xlCentre, "0;-0;", FontName, FontSize, "ContactCommon")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKCONTACTLESSCOMMON
        '-------------------------------------------------------------------------------------------------

        If startContactLessCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startContactLessCommon + 0, "Assistant Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            ' startContactLessCommon spans 41 titles at offsets 0 to 40, labelled
            ' "ContactLessCommon" and kept in alphabetical order. For example, Callback Phone at 5
            ' sorts before Car Phone at 6. A title inserted in order would move every later offset
            ' up by one.
            AddTitle(startMeta, startContactLessCommon + 1, "Assistant Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 2, "Birthday", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 3, "Business Fax", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 4, "Business Home Page", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 5, "Callback Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 6, "Car Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 7, "Cellular Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 8, "Children Names", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 9, "Company Main Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            ' Company Name sits at offset 10, after Company Main Phone at 9, because the
            ' alphabetical order compares "Main" before "Name".
            AddTitle(startMeta, startContactLessCommon + 10, "Company Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 11, "Computer Network Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 12, "Contact Has Picture", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 13, "Customer Id", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 14, "Department Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 15, "Display Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 16, "Display Name Prefix", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 17, "Ftp Site", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 18, "Generation", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 19, "Given Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 20, "Government Id", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 21, "Hobbies", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 22, "Initials", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 23, "Instant Messenger Address", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 24, "Internet Free Busy Address", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            ' Isdn at 25 follows Internet Free Busy Address at 24, because "Is" sorts after "In"
            ' in the alphabetical order used.
            AddTitle(startMeta, startContactLessCommon + 25, "Isdn", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 26, "Manager Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 27, "Middle Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 28, "Nickname", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 29, "Office Location", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 30, "Pager", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 31, "Personal Home Page", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 32, "Primary Fax", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 33, "Profession", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 34, "Radio Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 35, "Spouse Name", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 36, "Surname", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 37, "Telex", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 38, "Title", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            AddTitle(startMeta, startContactLessCommon + 39, "Tty Tdd Phone", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")
            ' Wedding Anniversary at offset 40 is last, so this group needs 41 positions from
            ' startContactLessCommon.
            AddTitle(startMeta, startContactLessCommon + 40, "Wedding Anniversary", xlCentre, "0;-0;", FontName, FontSize, "ContactLessCommon")

        End If

        '-------------------------------------------------------------------------------------------------
        'OUTLOOKJOURNAL
        '-------------------------------------------------------------------------------------------------
        If startJournal <> 0 Then
            'set the titles
            AddTitle(startMeta, startJournal + 0, "Journal Start Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Journal")
            ' startJournal spans five titles at offsets 0 to 4. The start and end times pass the
            ' two-digit-year date-and-time format, and a zero value shows blank.
            AddTitle(startMeta, startJournal + 1, "Journal End Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Journal")
            ' Journal Duration passes the bracketed-hours format, so a journal entry longer than a
            ' day shows its total hours, for example 1.25 days as 30:00:00.
            AddTitle(startMeta, startJournal + 2, "Journal Duration", xlCentre, "[hh]:mm:ss;;", FontName, FontSize, "Journal")
            AddTitle(startMeta, startJournal + 3, "Journal Type", xlCentre, "0;-0;", FontName, FontSize, "Journal")
            AddTitle(startMeta, startJournal + 4, "Journal Type Description", xlCentre, "0;-0;", FontName, FontSize, "Journal")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKEMAILCOMMON
        '-------------------------------------------------------------------------------------------------
        If startEmailCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startEmailCommon + 0, "Client Submit Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "EmailCommon")
            ' startEmailCommon spans eight titles at offsets 0 to 7. Client Submit Time at offset
            ' 0 is the only one with a date format.
            AddTitle(startMeta, startEmailCommon + 1, "Received By Name", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            AddTitle(startMeta, startEmailCommon + 2, "Received By Email Address", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            AddTitle(startMeta, startEmailCommon + 3, "Display Bcc", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            AddTitle(startMeta, startEmailCommon + 4, "Display Cc", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            ' The calls for offsets 6 and 7 come before the call for offset 5. Because the offset
            ' decides placement, Recipients still sits at 5 between Display Cc at 4 and Sender
            ' Email Address at 6. A new title here needs the next free offset, 8, not the next
            ' line.
            AddTitle(startMeta, startEmailCommon + 6, "Sender Email Address", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            AddTitle(startMeta, startEmailCommon + 7, "Sent Representing Name", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")
            ' Recipients completes offsets 0 to 7 with no gap, even though it is written last.
            AddTitle(startMeta, startEmailCommon + 5, "Recipients", xlCentre, "0;-0;", FontName, FontSize, "EmailCommon")

        End If

        '-------------------------------------------------------------------------------------------------
        'OUTLOOKEMAILLESSCOMMON
        '-------------------------------------------------------------------------------------------------
        If startEmailLessCommon <> 0 Then
            'set the titles
            AddTitle(startMeta, startEmailLessCommon + 0, "Billing Information", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            ' startEmailLessCommon spans 33 titles at offsets 0 to 32, labelled "EmailLessCommon"
            ' and kept in alphabetical order. For example, In Reply To at 3 comes before Internet
            ' Code Page at 4.
            AddTitle(startMeta, startEmailLessCommon + 1, "Delivery Report Requested", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 2, "Gender", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 3, "In Reply To", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 4, "Internet Code Page", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 5, "Internet Message Id", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 6, "Internet References", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 7, "Is Hidden", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 8, "Is Private", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 9, "Is Read Only", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 10, "Is System", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            ' Last Verb Execution Time, Provider Submit Time at 13 and Report Time at 27 are the
            ' three titles in this group that pass the two-digit-year date-and-time format.
            AddTitle(startMeta, startEmailLessCommon + 11, "Last Verb Execution Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 12, "Original Display To", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 13, "Provider Submit Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 14, "Read Receipt Entry Id", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 15, "Read Receipt Requested", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 16, "Read Receipt Search Key", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 17, "Received By Address Type", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 18, "Received By Entry Id", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 19, "Received By Search Key", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            ' The Received Representing titles take five consecutive offsets, 20 to 24: Address
            ' Type, Email Address, Entry Id, Name, then Search Key.
            AddTitle(startMeta, startEmailLessCommon + 20, "Received Representing Address Type", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 21, "Received Representing Email Address", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 22, "Received Representing Entry Id", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 23, "Received Representing Name", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 24, "Received Representing Search Key", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 25, "Reply To", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 26, "Report Text", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 27, "Report Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 28, "Sender Address Type", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 29, "Sent Representing Address Type", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            AddTitle(startMeta, startEmailLessCommon + 30, "Sent Representing Email Address", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            ' Size passes "0;-0;" here, with no thousands grouping. This differs from the fixed
            ' Size (bytes) title at position 8, which groups thousands and hides zero and
            ' negatives.
            AddTitle(startMeta, startEmailLessCommon + 31, "Size", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")
            ' Subject Prefix at offset 32 is the last title, so 33 positions are needed from
            ' startEmailLessCommon.
            AddTitle(startMeta, startEmailLessCommon + 32, "Subject Prefix", xlCentre, "0;-0;", FontName, FontSize, "EmailLessCommon")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKNOTE
        '-------------------------------------------------------------------------------------------------
        If startNote <> 0 Then
            'set the titles
            AddTitle(startMeta, startNote + 0, "Note Height", xlCentre, "0;-0;", FontName, FontSize, "Note")
            ' startNote spans five titles at offsets 0 to 4, labelled "Note". Height, left, top
            ' and width come first, then Note Color, all displayed as whole numbers.
            AddTitle(startMeta, startNote + 1, "Note Left", xlCentre, "0;-0;", FontName, FontSize, "Note")
            AddTitle(startMeta, startNote + 2, "Note Top", xlCentre, "0;-0;", FontName, FontSize, "Note")
            AddTitle(startMeta, startNote + 3, "Note Width", xlCentre, "0;-0;", FontName, FontSize, "Note")
            AddTitle(startMeta, startNote + 4, "Note Color", xlCentre, "0;-0;", FontName, FontSize, "Note")

        End If


        '-------------------------------------------------------------------------------------------------
        'OUTLOOKTASK
        '-------------------------------------------------------------------------------------------------
        If startTask <> 0 Then
            'set the titles
            AddTitle(startMeta, startTask + 0, "Actual Work", xlCentre, "0;-0;", FontName, FontSize, "Task")
            ' startTask spans fifteen titles at offsets 0 to 14. Date Completed, Task Due Date and
            ' Task Start Date pass "dd mmm yy;;", which shows the date without any time.
            AddTitle(startMeta, startTask + 1, "Date Completed", xlCentre, "dd mmm yy;;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 2, "Note Color", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 3, "Is All Day Event", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 4, "Is Complete", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 5, "Is Recurring", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 6, "Is Team Task", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 7, "Owner", xlCentre, "0;-0;", FontName, FontSize, "Task")
            ' Percent Complete passes the whole-number format without a percent sign, so whatever
            ' number is stored displays as it is, and 0 shows blank.
            AddTitle(startMeta, startTask + 8, "Percent Complete", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 9, "Task Delegation State", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 10, "Task Due Date", xlCentre, "dd mmm yy;;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 11, "Task Ownership", xlCentre, "0;-0;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 12, "Task Start Date", xlCentre, "dd mmm yy;;", FontName, FontSize, "Task")
            AddTitle(startMeta, startTask + 13, "Task Status", xlCentre, "0;-0;", FontName, FontSize, "Task")
            ' Total Work at offset 14 closes the task group, so fifteen positions are needed from
            ' startTask.
            AddTitle(startMeta, startTask + 14, "Total Work", xlCentre, "0;-0;", FontName, FontSize, "Task")

        End If


        '-------------------------------------------------------------------------------------------------
        'COMMUNICATION
        '-------------------------------------------------------------------------------------------------

        If startCommunication <> 0 Then
            'set the titles
            AddTitle(startMeta, startCommunication + 0, "Sender Name", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            ' startCommunication spans 25 titles at offsets 0 to 24, labelled "Communication".
            ' Flag Due By passes the date-only format, and Reminder Time passes date and time.
            AddTitle(startMeta, startCommunication + 1, "Categories", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 2, "Companies", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 3, "Contact Names", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 4, "Conversation Topic", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 5, "Creator Name", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 6, "Disable Full Fidelity", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 7, "Flag Due By", xlCentre, "dd mmm yy;;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 8, "Flag Icon", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 9, "Flag Status", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            ' Number of Attachments is a count shown blank when zero. Attachments' Names follows
            ' at offset 11.
            AddTitle(startMeta, startCommunication + 10, "Number of Attachments", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            ' The apostrophe inside the double-quoted title is part of the string. Visual Basic
            ' reads it as text, not as the start of a comment.
            AddTitle(startMeta, startCommunication + 11, "Attachments' Names", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 12, "Last Modifier Name", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 13, "Message Code Page", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 14, "Mileage", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 15, "Normalized Subject", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 16, "Outlook Version", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 17, "Priority", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 18, "Reminder Override Default", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 19, "Reminder Play Sound", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 20, "Reminder Sound File", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            ' Reminder Minutes Before Start passes the whole-number format, so 15 shows as 15 and
            ' 0 shows blank.
            AddTitle(startMeta, startCommunication + 21, "Reminder Minutes Before Start", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            AddTitle(startMeta, startCommunication + 22, "Is Reminder Set", xlCentre, "0;-0;", FontName, FontSize, "Communication")
            ' Reminder Time passes the two-digit-year date-and-time format, unlike Flag Due By at
            ' offset 7, which shows the date alone.
            AddTitle(startMeta, startCommunication + 23, "Reminder Time", xlCentre, "dd mmm yy hh:mm;;", FontName, FontSize, "Communication")
            ' Sensitivity at offset 24 is the last communication title, so 25 positions are needed
            ' from startCommunication.
            AddTitle(startMeta, startCommunication + 24, "Sensitivity", xlCentre, "0;-0;", FontName, FontSize, "Communication")


        End If
        '-------------------------------------------------------------------------------------------------
        'communicationBody
        '-------------------------------------------------------------------------------------------------

        If startCommunicationBody <> 0 Then
            'set the titles
            AddTitle(startMeta, startCommunicationBody + 0, "Body", xlLeft, "0;-0;", FontName, FontSize, "CommunicationBody")
            ' Body at offset 0 is written whenever startCommunicationBody is non-zero. The two
            ' further titles depend on lenCommunicationBody: with a value of 1 only Body is
            ' written, and with any value above 1 Body Html Text and Transport Message Headers
            ' take offsets 1 and 2 as well.
            If lenCommunicationBody > 1 Then
                ' The body titles pass xlLeft, the only metadata titles that do. Every other title
                ' from startMeta onward passes xlCentre.
                AddTitle(startMeta, startCommunicationBody + 1, "Body Html Text", xlLeft, "0;-0;", FontName, FontSize, "CommunicationBody")
                ' Transport Message Headers at offset 2 is the furthest position this group
                ' writes, at startCommunicationBody + 2.
                AddTitle(startMeta, startCommunicationBody + 2, "Transport Message Headers", xlLeft, "0;-0;", FontName, FontSize, "CommunicationBody")
            End If

        End If

        '-------------------------------------------------------------------------------------------------
        'RECORDEDTV
        '-------------------------------------------------------------------------------------------------
        If startRecordedTV <> 0 Then
            'set the titles
            AddTitle(startMeta, startRecordedTV + 0, "Channel Number", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            ' startRecordedTV spans sixteen titles at offsets 0 to 15, labelled "RecordedTV" and
            ' listed in alphabetical order. Every title passes "0;-0;".
            AddTitle(startMeta, startRecordedTV + 1, "Credits", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 2, "Date Content Expires", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 3, "Episode Name", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 4, "Is ATSC Content", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 5, "Is Closed Captioning Available", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            ' The Is titles at offsets 4 to 9 pass "0;-0;". A value of 0 shows blank under that
            ' format, and a positive value shows as a whole number.
            AddTitle(startMeta, startRecordedTV + 6, "Is DTV Content", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 7, "Is HD Content", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 8, "Is Repeat Broadcast", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 9, "Is SAP", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 10, "Network Affiliation", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 11, "Original Broadcast Date", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 12, "Program Description", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 13, "Recording Time", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            AddTitle(startMeta, startRecordedTV + 14, "Station Call Sign", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")
            ' Station Name at offset 15 is the last title written on this path. Only the alert
            ' restore below follows it.
            AddTitle(startMeta, startRecordedTV + 15, "Station Name", xlCentre, "0;-0;", FontName, FontSize, "RecordedTV")

        End If

        ' This restores the alert setting switched off at the start of the method, after the last
        ' group has been written. Code added to this method should go before this line, so that it
        ' still runs with alerts off.
        Me.xlApp.Application.DisplayAlerts = True

    End Sub



End Class
