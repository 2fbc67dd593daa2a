Imports Bridalio.Database

Public Class BxCodeSnippetInsertParameters

    ''' <summary>
    ''' Shared by all calls; queries go to the SoftwareTests database.
    ''' </summary>
    Private Shared mDB As DBAccess = DBAccess.GetInstance(DataBaseEnum.SoftwareTests) 'Zugriff auf die Datenbank

    ''' <summary>
    ''' Substitutes parameters in cs.Code in place. Does nothing when no chip work data is loaded.
    ''' On a conflict or overflow it shows a message, sets PreCompilerError and returns with the
    ''' code partly substituted.
    ''' </summary>
    Friend Shared Sub InsertMethodParameters(ByVal csds As BxCodeSnippetDataSet, ByVal cs As BxIncludedCodeSnippet,
                                             Optional ByVal SpecialCompilerSettings As BxSpecialCompilerSettings = BxSpecialCompilerSettings.None)

        'An dieser Stelle wird noch geprueft, ob alle Nutzerparameter ermittelt wurden.
        Dim vSQL As String = ""
        'ohne geladene ChiparbeitsDaten, funktioniert die Variante nicht 
        ' Situation vor einem Programm oder Verifyvorgang!
        If csds.ChipWorkData IsNot Nothing Then
            'Erst mal den DefaultWert ermitteln
            vSQL = vSQL & "SELECT * FROM CodeParameter cp" & Environment.NewLine
            ' The value filters sit in the ON clause, not in WHERE. Every parameter of the snippet
            ' is returned even without a matching value row; its Value is then NULL and the
            ' default is used.
            vSQL = vSQL & "  LEFT OUTER JOIN CodeParameterValue cpv" & Environment.NewLine
            vSQL = vSQL & "    ON cpv.ParameterID = cp.ID" & Environment.NewLine
            vSQL = vSQL & "   AND cpv.ChipID = " & csds.ChipWorkData.ChipData.ChipID
            ' For ReadSignatur no memory filter is added, so values from every memory of the chip
            ' can match.
            If csds.ChipWorkData.JobType <> BxProgrammerJob.ReadSignatur Then
                vSQL = vSQL & String.Format("   AND cpv.ChipMemoryID = {0}{1}", csds.ChipWorkData.GetActivChipMemory.ChipMemoryID, Environment.NewLine)
            End If

            ' Methodenspezifische Parameter auch mitlesen
            If csds.ChipWorkData.GetActiveJobCodeSnippetMethod IsNot Nothing Then
                ' With an active method, a row for its method type and a row with -1 can both
                ' match, giving two rows for one name. For plain names only the first one applied
                ' takes effect, because the name is already gone from the code. The ORDER BY does
                ' not decide which of the two comes first.
                vSQL = vSQL & " AND (cpv.MethodType= " & csds.ChipWorkData.GetActiveJobCodeSnippetMethod.MethodType
                vSQL = vSQL & "      OR cpv.MethodType= -1)"
            End If

            vSQL = vSQL & " WHERE cp.CodeSnippetID = " & csds.CodeSnippetID
            ' Longer names are replaced first. Array names use plain substring replacement, so
            ' "Bits[0]" would also hit inside "ColBits[0]" if the shorter name came first.
            vSQL = vSQL & " ORDER BY LENGTH(cp.Name) DESC"
            Dim vDT As DataTable = mDB.GetDataTable(vSQL)
            Dim vValueOrg As String

            'Jeden Wert kann als Parameter verwendet werden
            For Each vRow As DataRow In vDT.Rows
                Dim vStrParameterName As String = vRow.Item("Name").ToString

                ' Prüfung auf überschneidungen von Codeparametern mit PinNamen
                If csds.CsPinConnects.ContainsKey(vStrParameterName) Then
                    MsgBox($"The identifier '{vStrParameterName}' is used as pin name and as code parameter!")
                    csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                    Exit Sub
                End If

                'fuer die AbDeckung aller Informationen
                If IsDBNull(vRow("Value")) OrElse vRow("Value").ToString = "" OrElse vRow("Value").ToString.ToLower = "default" Then
                    vValueOrg = vRow("DefaultValue").ToString
                Else
                    vValueOrg = vRow("Value").ToString
                End If

                ' This is set before the user options, so a user value for this parameter still
                ' wins over the forced "1".
                If SpecialCompilerSettings = BxSpecialCompilerSettings.UseReadInvalidBlockInformation AndAlso vStrParameterName = "ReadInvalidBlockMarkup" Then
                    vValueOrg = "1"
                End If

                'Benutzerdefinierte Werte bevorzugen
                If CBool(vRow("UserOption")) Then
                    For Each vCodeSnippet As BxCodeSnippetMethod In csds.ChipWorkData.GetActivChipMemory.ChipCodeSnippetMethods
                        For Each vMP As BxChipMethodParameterUserSpecific In vCodeSnippet.UserOptionMethodParameters
                            If vMP.ParameterName = vStrParameterName Then
                                Dim vNum As Integer = vMP.UserValue
                                vValueOrg = vNum.ToString
                                ' Leaves only the inner loop. The search goes on with the next
                                ' method, so a later method with the same parameter name overrides
                                ' an earlier one.
                                GoTo next_rowDT
                            End If
                        Next vMP
next_rowDT:
                    Next vCodeSnippet
                End If

                'Hier noch eine Ausnahme:
                'Dimensions-Tailor für Rowbits;colbits (wenn vValueOrg durch , getrennt ist)
                If vStrParameterName.EndsWith("[]") Then
                    ' A name ending in "[]" is an array. Example: value "12,10" for "Bits[]" turns
                    ' Bits[0] into 12, Bits[1] into 10 and sizeof(Bits) into 2. Indexes beyond the
                    ' list stay in the code. Matching ignores letter case.
                    Dim vLstValues As String() = vValueOrg.Split(","c)
                    vStrParameterName = vStrParameterName.Substring(0, Len(vStrParameterName) - 2)
                    'Sonderbehandlung Bei ValueOrg="-" ein Sizeof auf 0 aendern fuer die Verwendung bei RS180RF08-256
                    If vLstValues.GetUpperBound(0) = 0 AndAlso vLstValues(0) = "-" Then
                        cs.Code = Replace(cs.Code, $"sizeof({vStrParameterName})", "0", 1, -1, CompareMethod.Text)
                    Else
                        For i = 0 To vLstValues.GetUpperBound(0)
                            ' ReGex verdirbt hier das Spiel, da der Index fehlt
                            cs.Code = Replace(cs.Code, $"{vStrParameterName}[{i}]", vLstValues(i), 1, -1, CompareMethod.Text)
                        Next
                        cs.Code = Replace(cs.Code, $"sizeof({vStrParameterName})", (vLstValues.GetUpperBound(0) + 1).ToString, 1, -1, CompareMethod.Text)
                    End If
                Else
                    ' \b keeps "Foo" from touching "FooBar". The name goes into the pattern
                    ' unescaped, so regex special characters in it act as pattern syntax.
                    cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\b{vStrParameterName}\b", vValueOrg,
                                                                       System.Text.RegularExpressions.RegexOptions.Multiline)
                End If
            Next vRow

            'Der Programmieradapter kennt nur Millivolt
            Dim verifyLevel As BxVerifyVoltages
            ' Only a verify job runs at its current verify voltage level; every other job uses
            ' nominal values.
            If csds.ChipWorkData.JobType = BxProgrammerJob.VerifyChip Then
                verifyLevel = csds.ChipWorkData.VerifyRunning
            Else
                verifyLevel = BxVerifyVoltages.Nominal
            End If
            Dim pv As New BxProgrammerVoltages(csds.ChipWorkData, verifyLevel, BxPinConnectMode.Standard, csds.ChipWorkData.ProgrammerHardwareVersion, BxDeviceModel.BX48)
            ' Volts are scaled to millivolts, and a comma decimal separator from the current
            ' culture becomes a dot. Example: 3.3 V gives "3300". The trailing underscore is part
            ' of the name, so "V1_" does not match inside "V1_X".
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bV1_\b", (pv.V1 * 1000).ToString.Replace(",", "."),
                                                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bV2_\b", (pv.V2 * 1000).ToString.Replace(",", "."),
                                                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bVPP_\b", (pv.VPP * 1000).ToString.Replace(",", "."),
                                                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bVHH_\b", (pv.VHH * 1000).ToString.Replace(",", "."),
                                                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bVCC_\b", (pv.VCC * 1000).ToString.Replace(",", "."),
                                                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            'Neue Spannungsquelle VCCIO
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bVCCIO_\b", (pv.VCCIO * 1000).ToString.Replace(",", "."),
                                                   System.Text.RegularExpressions.RegexOptions.Multiline)

            ' Imax is not scaled, only rounded to an integer by CInt.
            cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\bIMAX_\b", CInt(pv.Imax).ToString,
                                           System.Text.RegularExpressions.RegexOptions.Multiline)
            Dim vParameterValue As String

            'Alle Standartparameter ermitteln
            For Each name As BxCsParameter In [Enum].GetValues(GetType(BxCsParameter))
                Select Case name
                    Case BxCsParameter.StartAddress
                        Select Case csds.ChipWorkData.JobType
                            ' These jobs work on the range chosen in the memory settings; all
                            ' other jobs use the full memory range.
                            Case BxProgrammerJob.ReadChip, BxProgrammerJob.ReadChipOptions,
                                 BxProgrammerJob.VerifyChip, BxProgrammerJob.VerifyChipOptions,
                                 BxProgrammerJob.ProgramAfterVerify, BxProgrammerJob.ProgramChip
                                vParameterValue = csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryFirstUsedWordAddress.ToString()
                            Case Else
                                vParameterValue = csds.ChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress.ToString()
                        End Select

                    Case BxCsParameter.EndAddress
                        Select Case csds.ChipWorkData.JobType
                            Case BxProgrammerJob.ReadChip, BxProgrammerJob.ReadChipOptions,
                                 BxProgrammerJob.VerifyChip, BxProgrammerJob.VerifyChipOptions,
                                 BxProgrammerJob.ProgramAfterVerify, BxProgrammerJob.ProgramChip
                                vParameterValue = csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress.ToString()
                            Case Else
                                vParameterValue = csds.ChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress.ToString()
                        End Select

                    ' Exclusive end, one past the last word address.
                    Case BxCsParameter.EndAddressPlus1
                        Select Case csds.ChipWorkData.JobType
                            Case BxProgrammerJob.ReadChip, BxProgrammerJob.ReadChipOptions,
                                 BxProgrammerJob.VerifyChip, BxProgrammerJob.VerifyChipOptions,
                                 BxProgrammerJob.ProgramAfterVerify, BxProgrammerJob.ProgramChip
                                vParameterValue = (csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress + 1).ToString()
                            Case Else
                                vParameterValue = (csds.ChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress + 1).ToString()
                        End Select

                    Case BxCsParameter.StartRow
                        ' Converts the user area start block to a page index; Int drops any
                        ' fraction. Example: block 2, 4096 words per block and 512 words per page
                        ' give 16.
                        vParameterValue = Int(csds.ChipWorkData.ChipWorkDataSettings.UserAreaStartBlock * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock /
                            csds.ChipWorkData.GetActivChipMemory.WordsPerPage).ToString

                    Case BxCsParameter.InvalidBlockMarkupPosition
                        ' Spezialbehandlung InvalidBlock verwaltung, siehe ReadInvalidBlocks (dort aber als Programiert-Job/Jobtyp)
                        If csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count > 0 Then
                            ' The offsets take the spare words as the end of each page. Example:
                            ' block 0 starting at 0, 528 words per page and 16 spare words gives
                            ' 512 for the first spare byte and 517 for the sixth.
                            Select Case csds.ChipWorkData.GetActivChipMemory.InvalidBlockMarkupPosition
                                Case BxInvalidBlockMarkupPosition.FirstPageFirstSpareByte
                                    vParameterValue = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks(0).StartAddress +
                                                       csds.ChipWorkData.GetActivChipMemory.WordsPerPage -
                                                       csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage).ToString
                                Case BxInvalidBlockMarkupPosition.FirstPageSixthSpareByte
                                    vParameterValue = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks(0).StartAddress +
                                                       csds.ChipWorkData.GetActivChipMemory.WordsPerPage -
                                                       csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage + 5).ToString
                                Case BxInvalidBlockMarkupPosition.LastPageFirstSpareByte
                                    vParameterValue = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks(0).EndAddress -
                                                       csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage + 1).ToString
                                Case Else
                                    vParameterValue = "0"
                            End Select
                        Else
                            vParameterValue = "0"
                        End If

                    Case BxCsParameter.EndRow
                        ' Last page index, inclusive. Example: 4 blocks of 4096 words and 512
                        ' words per page give 31; EndRowPlus1 gives 32.
                        vParameterValue = Int(csds.ChipWorkData.ChipWorkDataSettings.UserAreaNumberOfBlocks * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock /
                            csds.ChipWorkData.GetActivChipMemory.WordsPerPage - 1).ToString

                    Case BxCsParameter.EndRowPlus1
                        ' Unterscheidung NumberOfBlocks nach 
                        ' Wenn Invalid Block gelesen werden soll, dann umbenennen nach Anzahl Blöcke gesamt
                        ' z.B. RS040RF01-256
                        ' ohne Test nicht anwendbar !!!
                        ' UserAreaNumberOfBlocks bestimmt sich aus Block0  chipworkdatasettings
                        If SpecialCompilerSettings = BxSpecialCompilerSettings.UseReadInvalidBlockInformation Then
                            ' When invalid blocks are read, all blocks of the memory are counted,
                            ' not only the user area.
                            vParameterValue = Int(csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count *
                                                  csds.ChipWorkData.GetActivChipMemory.WordsPerBlock /
                                                  csds.ChipWorkData.GetActivChipMemory.WordsPerPage).ToString
                        Else
                            vParameterValue = Int(csds.ChipWorkData.ChipWorkDataSettings.UserAreaNumberOfBlocks * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock /
                                csds.ChipWorkData.GetActivChipMemory.WordsPerPage).ToString
                        End If

                    Case BxCsParameter.WaitTimeAfterPowerUp
                        ' The unit is appended, so the snippet receives text like "100ms".
                        vParameterValue = csds.ChipWorkData.ChipData.WaitTimeAfterPowerUp.ToString & "ms"

                    Case BxCsParameter.BitsPerWord
                        vParameterValue = csds.ChipWorkData.GetActivChipMemory.BitsPerAddress.ToString

                    Case BxCsParameter.WordsPerPage
                        vParameterValue = csds.ChipWorkData.GetActivChipMemory.WordsPerPage.ToString

                    Case BxCsParameter.WordsPerBlock
                        vParameterValue = csds.ChipWorkData.GetActivChipMemory.WordsPerBlock.ToString

                    Case BxCsParameter.PagesPerBlock
                        ' Math.Max avoids a division by zero when WordsPerPage is 0; CInt rounds
                        ' to the nearest integer. Example: 4096 / 512 gives 8.
                        vParameterValue = CInt(csds.ChipWorkData.GetActivChipMemory.WordsPerBlock /
                                               Math.Max(1, csds.ChipWorkData.GetActivChipMemory.WordsPerPage)).ToString

                    Case BxCsParameter.BlockStartAddress
                        'Jeden Block ermitteln
                        For Each block In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                            ' The index in the code is the BlockNumber, not the position in the
                            ' list.
                            cs.Code = Replace(cs.Code, $"{name.ToString}[{block.BlockNumber}]", block.StartAddress.ToString, 1, -1, CompareMethod.Text)
                        Next block
                        cs.Code = Replace(cs.Code, $"sizeof({name.ToString})", csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, 1, -1, CompareMethod.Text)
                        ' The value is empty, so the regex at the end of the loop removes every
                        ' remaining bare name. An index with no matching block loses its name and
                        ' leaves only "[n]".
                        vParameterValue = ""

                    Case BxCsParameter.BlockEndAddress
                        'Jeden Block ermitteln
                        For Each block In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                            cs.Code = Replace(cs.Code, $"{name.ToString}[{block.BlockNumber}]", block.EndAddress.ToString, 1, -1, CompareMethod.Text)
                        Next block
                        cs.Code = Replace(cs.Code, $"sizeof({name.ToString})", csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, 1, -1, CompareMethod.Text)
                        vParameterValue = ""

                    Case BxCsParameter.BlockLength
                        'Jeden Block ermitteln
                        For Each block In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                            cs.Code = Replace(cs.Code, $"{name.ToString}[{block.BlockNumber}]", (block.EndAddress - block.StartAddress + 1).ToString, 1, -1, CompareMethod.Text)
                        Next block
                        cs.Code = Replace(cs.Code, $"sizeof({name.ToString})", csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, 1, -1, CompareMethod.Text)
                        vParameterValue = ""

                    Case BxCsParameter.SignatureCount
                        vParameterValue = csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString

                    Case BxCsParameter.SignatureAddress
                        'Jedes Datenbyte ermitteln
                        For i As Integer = 0 To csds.ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                            cs.Code = Replace(cs.Code, $"{name.ToString}[{i}]",
                                              csds.ChipWorkData.SelectedChipVariantData.Signature(i).Address.ToString, 1, -1, CompareMethod.Text)
                        Next
                        cs.Code = Replace(cs.Code, $"sizeof({name.ToString})", csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString, 1, -1, CompareMethod.Text)
                        vParameterValue = ""

                        ' Any index still left after the loop is beyond SignatureCount and stops
                        ' the compile.
                        If cs.Code.IndexOf($"{name.ToString}[") >= 0 Then
                            MsgBox($"Overflow at '{name.ToString}' parameter!")
                            csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                            Exit Sub
                        End If

                    Case BxCsParameter.SignatureData
                        'Jedes Datenbyte ermitteln
                        For i As Integer = 0 To csds.ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                            cs.Code = Replace(cs.Code, $"{name.ToString}[{i}]",
                                              csds.ChipWorkData.SelectedChipVariantData.Signature(i).Data.ToString, 1, -1, CompareMethod.Text)
                        Next
                        cs.Code = Replace(cs.Code, $"sizeof({name.ToString})", csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString, 1, -1, CompareMethod.Text)
                        vParameterValue = ""

                        If cs.Code.IndexOf($"{name.ToString}[") >= 0 Then
                            MsgBox($"Overflow at '{name.ToString}' parameter!")
                            csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                            Exit Sub
                        End If

                    Case BxCsParameter.FirmwareVersion
                        vParameterValue = csds.ChipWorkData.ProgrammerFirmwareVersion

                    Case BxCsParameter.AdapterSRClockPin
                        vParameterValue = csds.ChipWorkData.SelectedChipVariantData.AdapterShiftRegisterClockPin.ToString

                    Case BxCsParameter.AdapterSRDataPin
                        vParameterValue = csds.ChipWorkData.SelectedChipVariantData.AdapterShiftRegisterDataPin.ToString

                    Case BxCsParameter.AdapterSRBits
                        vParameterValue = csds.ChipWorkData.SelectedChipVariantData.AdapterAddressExtensionBits.ToString

                    Case BxCsParameter.AdapterSRStartAddressBit
                        vParameterValue = csds.ChipWorkData.SelectedChipVariantData.AdapterAddressExtension.ToString

                    Case Else
                        MsgBox($"Der MethodParameter {name} muss noch in der 'InsertMethodParameters' eingepflegt werden!")
                        vParameterValue = ""

                End Select

                ' Runs for every member, also after the indexed cases. It must stay after the
                ' Select so the indexed forms are replaced before the bare name is.
                cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\b{name}\b",
                                                                       vParameterValue,
                                                                       System.Text.RegularExpressions.RegexOptions.Multiline)
            Next name

            'Alle CodeConstants ersetzen
            For Each name As BxCsConstants In [Enum].GetValues(GetType(BxCsConstants))
                ' Constants are replaced last, after all parameters.
                cs.Code = System.Text.RegularExpressions.Regex.Replace(cs.Code, $"\b{name.ToString}\b",
                    [Shared].Number.BxValPlus(name).ToString,
                                   System.Text.RegularExpressions.RegexOptions.Multiline)
            Next name
        End If
    End Sub

End Class
