' Translates either a plain string or a control's visible text into a target language, using a
' DataTable that holds one row per source text (column Source) and one column per language, loaded
' from an XML file when none is passed in. A text with no row is appended with an empty
' translation, and when inUpdateXMLwithNewValues is set the whole table is written back to the
' file, so the file builds up a list of texts awaiting translation. For controls it also records
' in Source_Form which top-level form a text came from, translates the hint text of two custom box
' types, and applies right-to-left settings for the language. inObj and inDtTexts are ByRef, so
' callers get back the translated string and a table that may have been reloaded or extended;
' passing that table into later calls avoids reloading the file.
Imports System.IO

Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

    ' function to translate objects
    Public Shared Sub TranslateObject(ByRef inObj As Object, ByRef inDtTexts As DataTable, ByVal inLanguage As String, ByVal intranslationpath As String, ByVal inUpdateXMLwithNewValues As Boolean)

        ' English is treated as the source language, so for it nothing is looked up, no rows are
        ' added, no file is written and no layout property is changed.
        If inLanguage <> "English" Then

            ' The defaulted path is also the one written back to later, so a caller passing ""
            ' both reads and rewrites localisation.xml in the application's base directory.
            If intranslationpath = "" Then
                intranslationpath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localisation.xml")
            End If

            ' Because inDtTexts is ByRef, a table loaded here is handed back to the caller for
            ' reuse on the next call.
            If inDtTexts Is Nothing Then
                inDtTexts = Translate_GetDtTexts(inLanguage, intranslationpath)
            End If

            ' A supplied table without a column for the requested language is replaced by a fresh
            ' load. If the loaded table still lacks that column, the Item(inLanguage) lookups
            ' below throw and the surrounding Try/Catch blocks swallow it.
            If Not inDtTexts.Columns.Contains(inLanguage) Then
                inDtTexts = Translate_GetDtTexts(inLanguage, intranslationpath)
            End If


            ' Every type check below compares against this upper-cased full type name. For
            ' example, a WinForms Label gives "SYSTEM.WINDOWS.FORMS.LABEL", and nested types
            ' appear with "+", as in "SYSTEM.WINDOWS.FORMS.UPDOWNBASE+UPDOWNEDIT".
            Dim ObjectTypeName As String = inObj.GetType.ToString.ToUpper
            Dim dr() As DataRow
            'check for labels, buttons etc


            ' trap if translation field not exists
            Try

                If ObjectTypeName = "SYSTEM.STRING" Then

                    ' Builds the lookup key by doubling single quotes so the DataTable filter
                    ' expression stays valid, and by collapsing "&&" to "&". For example, "Bob's
                    ' Save && Exit" is matched against the stored source "Bob's Save & Exit". Only
                    ' the first matching row is used.
                    dr = inDtTexts.Select("Trim(Source)='" & inObj.ToString.Trim.Replace("'", "''").Replace("&&", "&") & "'")
                    If dr.Length > 0 Then
                        ' An empty translation leaves the string unchanged, and since inObj is
                        ' ByRef the caller receives the translated value directly.
                        If dr(0).Item(inLanguage).trim <> "" Then
                            inObj = dr(0).Item(inLanguage)
                        End If
                    Else
                        ' add new entry
                        Dim dw As DataRow = inDtTexts.NewRow
                        ' The new source is stored in the same trimmed, "&&"-collapsed form the
                        ' lookup uses, so the next call with this text finds the row.
                        dw("Source") = inObj.ToString.Trim.Replace("&&", "&")
                        dw(inLanguage) = ""
                        ' Every column of the new row, including the ones just set, is passed
                        ' through NVL with an empty-string fallback before the row is added.
                        For Each objColumn As DataColumn In inDtTexts.Columns
                            dw(objColumn) = NVL(dw(objColumn), "")
                        Next
                        inDtTexts.Rows.Add(dw)

                        If inUpdateXMLwithNewValues Then
                            ' A column named "False" is removed before saving, so it never reaches
                            ' the file from this path.
                            If inDtTexts.Columns.Contains("False") Then
                                inDtTexts.Columns.Remove("False")
                            End If

                            ' The file is deleted and the entire table is rewritten with its
                            ' schema, so each newly found text causes a full rewrite of the file.
                            TryDeleteFile(intranslationpath, "")
                            inDtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
                        End If
                    End If
                Else
                    ' inObj is late-bound here, so an object without a Text member throws into the
                    ' outer Catch; the hint and right-to-left sections below still run because
                    ' they have their own Try blocks. Texts of zero or one character after
                    ' trimming, such as "X" or ":", are never looked up.
                    If inObj.Text.ToString.Trim.Length > 1 Then
                        ' Every check below that sets this flag excludes the control from lookup.
                        Dim skipTranslation As Boolean = False
                        Try
                            ' "DONOTTRANSLATE" is the same marker written after a successful
                            ' translation below, so calling this again on the same control does
                            ' not look up text that is already translated.
                            skipTranslation = inObj.Tag = "DONOTTRANSLATE"
                        Catch ex As Exception

                        End Try
                        Try
                            ' The two custom box types never have their Text looked up; only their
                            ' hint text is translated, in the block after this one.
                            If ObjectTypeName = "DRAVEVEL.BRIVOBEXTEXTBOX" Then
                                skipTranslation = True
                            End If
                        Catch ex As Exception

                        End Try
                        Try
                            If ObjectTypeName = "DRAVEVEL.BRIVOBEXINTELLISENSEBOX" Then
                                skipTranslation = True
                            End If
                        Catch ex As Exception

                        End Try

                        If Not skipTranslation Then
                            Try
                                ' Text that starts with "*", such as "*Required", is excluded from
                                ' lookup and from being added as a new entry.
                                skipTranslation = inObj.text.ToString.Trim.StartsWith("*")
                            Catch ex As Exception

                            End Try
                        End If
                        ' trap numeric only values
                        If Not skipTranslation Then
                            Try
                                Dim myDecimalValue As Decimal = 0
                                ' Text that parses as a Decimal under the current culture, such as
                                ' "12" or "3.50", is skipped so numbers are never added to the
                                ' table.
                                If Decimal.TryParse(inObj.text.ToString.Trim, myDecimalValue) Then
                                    skipTranslation = True
                                End If
                            Catch ex As Exception

                            End Try
                        End If

                        If Not skipTranslation Then
                            ' Uses the same key normalisation as the string path, so a caption and
                            ' a plain string with equal text share one row.
                            dr = inDtTexts.Select("Trim(Source)='" & inObj.Text.ToString.Trim.Replace("'", "''").Replace("&&", "&") & "'")
                            If dr.Length > 0 Then
                                If dr(0).Item(inLanguage).trim <> "" Then
                                    ' "&" in the translation is doubled back to "&&" so it shows
                                    ' as a literal ampersand on the control. Setting Tag replaces
                                    ' whatever Tag value the control had before.
                                    inObj.Text = dr(0).Item(inLanguage).Replace("&", "&&")
                                    inObj.Tag = "DONOTTRANSLATE"
                                End If

                                ' update source form
                                Dim updateSource As Boolean = False

                                ' Source_Form is updated for a found row even when its translation
                                ' is empty, so the table tracks every form that shows the text.
                                Dim objParentForm As Object = Nothing

                                ' Tabs and explorer bar groups are reached through their owning
                                ' control's top-level control, because they are accessed there
                                ' rather than through their own TopLevelControl.
                                If ObjectTypeName = "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATAB" Then
                                    objParentForm = inObj.TabControl.TopLevelControl
                                ElseIf ObjectTypeName = "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBARGROUP" Then
                                    objParentForm = inObj.ExplorerBar.TopLevelControl
                                Else
                                    objParentForm = inObj.TopLevelControl
                                End If

                                ' When the control is itself the top-level form, as with a form
                                ' caption, the form's own Name is recorded.
                                If objParentForm.Equals(inObj) Then
                                    ' Source_Form collects form names separated by commas. For
                                    ' example, "" becomes "frmA", and then "frmA, frmB". The
                                    ' presence test is a substring match on the whole string.
                                    If Not NVL(dr(0).Item("Source_Form"), "").ToString.Trim.Contains(inObj.Name) Then
                                        dr(0).Item("Source_Form") &= IIf(NVL(dr(0).Item("Source_Form"), "") = "", "", ", ") & inObj.Name
                                        updateSource = True
                                    End If
                                Else
                                    If Not NVL(dr(0).Item("Source_Form"), "").ToString.Trim.Contains(objParentForm.Name) Then
                                        dr(0).Item("Source_Form") &= IIf(NVL(dr(0).Item("Source_Form"), "") = "", "", ", ") & objParentForm.Name
                                        updateSource = True
                                    End If
                                End If

                                ' The file is rewritten only when a new form name was added, so
                                ' repeated calls from forms already listed cause no write.
                                If updateSource Then
                                    ' write xml back
                                    If inUpdateXMLwithNewValues Then
                                        TryDeleteFile(intranslationpath, "")
                                        inDtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
                                    End If
                                End If
                            Else
                                ' add new entry
                                Dim dw As DataRow = inDtTexts.NewRow
                                ' A new row for a control stores its normalised text together with
                                ' the name of the form it came from.
                                dw("Source") = inObj.Text.Trim.Replace("&&", "&")

                                Dim ObjParentForm As Object = Nothing
                                If ObjectTypeName = "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATAB" Then
                                    ObjParentForm = inObj.TabControl.TopLevelControl
                                ElseIf ObjectTypeName = "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBARGROUP" Then
                                    ObjParentForm = inObj.ExplorerBar.TopLevelControl
                                Else
                                    ObjParentForm = inObj.TopLevelControl
                                End If

                                ' This uses the same rule as above: a top-level control records
                                ' its own Name, and any other control records its form's Name.
                                If ObjParentForm.Equals(inObj) Then
                                    dw("Source_Form") = inObj.Name
                                Else
                                    dw("Source_Form") = ObjParentForm.Name
                                End If

                                dw(inLanguage) = ""
                                For Each objColumn As DataColumn In inDtTexts.Columns
                                    dw(objColumn) = NVL(dw(objColumn), "")
                                Next
                                inDtTexts.Rows.Add(dw)
                                If inUpdateXMLwithNewValues Then
                                    TryDeleteFile(intranslationpath, "")
                                    inDtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Try
                ' This block runs in its own Try, so it still runs when the Text block above threw
                ' or skipped these types.
                If ObjectTypeName = "DRAVEVEL.BRIVOBEXTEXTBOX" Or ObjectTypeName = "DRAVEVEL.BRIVOBEXINTELLISENSEBOX" Then
                    Dim skipTranslation As Boolean = False
                    Try
                        ' A Tag of "DONOTTRANSLATE", set once a hint has been translated, stops a
                        ' second call from looking up the already translated hint.
                        skipTranslation = inObj.Tag = "DONOTTRANSLATE"
                    Catch ex As Exception

                    End Try
                    If Not skipTranslation Then
                        ' special handling for textboxes and hints
                        If inObj.HintDetails.HintText.Trim <> "" Then
                            ' Hint lookup uses the same quote escaping and "&&" collapsing as the
                            ' Text lookup, so hints share rows with identical captions.
                            dr = inDtTexts.Select("Trim(Source)='" & inObj.HintDetails.HintText.Trim.Replace("'", "''").Replace("&&", "&") & "'")
                            If dr.Length > 0 Then
                                If dr(0).Item(inLanguage).trim <> "" Then
                                    ' As with Text, "&" is doubled back and Tag is set, so this
                                    ' hint is not translated again on a later call.
                                    inObj.HintDetails.HintText = dr(0).Item(inLanguage).Replace("&", "&&")
                                    inObj.Tag = "DONOTTRANSLATE"
                                End If
                            Else
                                ' add new entry
                                Dim dw As DataRow = inDtTexts.NewRow
                                dw("Source") = inObj.HintDetails.HintText.Trim.Replace("&&", "&")
                                dw(inLanguage) = ""
                                For Each objColumn As DataColumn In inDtTexts.Columns
                                    dw(objColumn) = NVL(dw(objColumn), "")
                                Next
                                inDtTexts.Rows.Add(dw)
                                If inUpdateXMLwithNewValues Then
                                    TryDeleteFile(intranslationpath, "")
                                    inDtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Try
                ' Layout is adjusted for every control on every non-English call, even when its
                ' text was skipped or not found.
                If ObjectTypeName <> "SYSTEM.STRING" Then
                    ' adapt rtl
                    Dim rightToLeft As Integer = 0

                    ' rightToLeft is 1 or 0. Assigned late-bound to the WinForms RightToLeft
                    ' property, these map to Yes and No, so a left-to-right language explicitly
                    ' sets No rather than Inherit.
                    If IsLanguageRightToLeft(inLanguage) Then
                        rightToLeft = 1
                    End If

                    Try
                        ' Each property assignment has its own Try, so a type that lacks
                        ' RightToLeft only skips this step and not the RightToLeftLayout or
                        ' orientation steps after it.
                        If ObjectTypeName <> "SYSTEM.WINDOWS.CONTROLS.TEXTBLOCK" And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATAB" And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBARGROUP" And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.WEBBROWSER" Then
                            inObj.RightToLeft = rightToLeft
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        ' RightToLeftLayout is a Boolean, so the integer converts to True for 1
                        ' and False for 0. Types in this list are left untouched; for any other
                        ' type the late-bound assignment is tried, and the Catch absorbs any
                        ' failure.
                        If ObjectTypeName <> "DRAVEVEL.BRIVOBEXBUTTON" And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.LABEL" And ObjectTypeName <> "DRAVEVEL.BRIVOBEXBASEGRID" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.TOOLSTRIP" And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINGRID.ULTRAGRID" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.PANEL" And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.PICTUREBOX" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.BUTTON" And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.TEXTBOX" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.CONTROLS.TEXTBLOCK" And ObjectTypeName <> "DRAVEVEL.BRIVOBEXTABCONTROL" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATAB" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATABSHAREDCONTROLSPAGE" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINTABCONTROL.ULTRATABPAGECONTROL" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBAR" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBARGROUP" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBARCONTAINERCONTROL" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINPROGRESSBAR.ULTRAPROGRESSBAR" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXRADIOBUTTON" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.NUMERICUPDOWN" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.UPDOWNBASE+UPDOWNBUTTONS" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.UPDOWNBASE+UPDOWNEDIT" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXCOMBOBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXCHECKBOX" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.GROUPBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXTEXTBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXNUMBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXNUMBERBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXDATEBOX" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXINTELLISENSEBOX" _
                       And ObjectTypeName <> "DRAVEVEL.SCLPROGRESSBAR" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINTREE.ULTRATREE" _
                       And ObjectTypeName <> "TALVOLIASCANSTATION.CTRLWEBSERVICESETUP" _
                       And ObjectTypeName <> "SCANSTATION.CTRLWEBSERVICESETUP" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXPANEL" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXLABEL" _
                       And ObjectTypeName <> "DRAVEVEL.BRIVOBEXSTATUSSTRIP" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.RADIOBUTTON" _
                       And Not ObjectTypeName.StartsWith("GDPICTURE12.THUMBNAILEX") _
                       And Not ObjectTypeName.StartsWith("GDPICTURE14.THUMBNAILEX") _
                       And Not ObjectTypeName.StartsWith("GDPICTURE12.GDVIEWER") _
                       And Not ObjectTypeName.StartsWith("GDPICTURE14.GDVIEWER") _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.WEBBROWSER" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.LINKLABEL" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.SPLITCONTAINER" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.SPLITTERPANEL" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.TABPAGE" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.STATUSSTRIP" _
                       And ObjectTypeName <> "COLORPICKERLIB.GEYEDROPPER" _
                       And ObjectTypeName <> "SYSTEM.WINDOWS.FORMS.CHECKBOX" _
                       And ObjectTypeName <> "MATERIALSKIN.CONTROLS.MATERIALTABSELECTOR" _
                       And ObjectTypeName <> "GMAP.NET.WINDOWSFORMS.GMAPCONTROL" _
                       And ObjectTypeName <> "SCAN2X.CTRLWEBSERVICESETUP" _
                       And ObjectTypeName <> "INFRAGISTICS.WIN.ULTRAWINCHART.ULTRACHART" _
                       Then
                            inObj.RightToLeftLayout = rightToLeft
                        End If
                    Catch ex As Exception

                    End Try
                    ' tab control  has to be handled different
                    If ObjectTypeName = "DRAVEVEL.BRIVOBEXTABCONTROL" Then
                        Try
                            If IsLanguageRightToLeft(inLanguage) Then
                                ' Only Top_Left and Top_Right are swapped, in both directions, so
                                ' switching back to a left-to-right language restores the original
                                ' side. Other orientations are left as they are.
                                If inObj.TabOrientation = TabOrientationEnum.Top_Left Then
                                    inObj.TabOrientation = TabOrientationEnum.Top_Right
                                End If
                            Else
                                If inObj.TabOrientation = TabOrientationEnum.Top_Right Then
                                    inObj.TabOrientation = TabOrientationEnum.Top_Left
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                    ' explorer bar has to be handled different
                    If ObjectTypeName = "INFRAGISTICS.WIN.ULTRAWINEXPLORERBAR.ULTRAEXPLORERBAR" Then
                        ' This has no inner Try, so an exception here falls to the outer Catch;
                        ' since it is the last step, nothing else is skipped.
                        If IsLanguageRightToLeft(inLanguage) Then
                            inObj.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                        Else
                            inObj.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
End Class
