''' <summary>
''' Checks that choosing an NPC fills every tab of the main form and that the add and delete buttons
''' change the row panels. The tests set SelectedItem and Value and call PerformClick directly, then
''' read each panel through Rows as name or name=value text, in panel order. Call order matters:
''' with no NPC selected the tabs are disabled and Add adds nothing. Each add button acts on the
''' list item and count selected at the moment of the click.
''' </summary>
Public Class EditTests

    <Fact>
    Public Sub ChoosingAnNPCFillsEveryTab()
        Using Form As frmMain = LoadedForm()
            SelectNPC(Form, "StubNordWarrior")

            Assert.True(Form.tbcNPCDetails.Enabled)
            Assert.Equal("Hrothmar", Form.lblNPCName.Text)
            Assert.Equal({"NordRace", "EncClassWarrior", "MaleEvenToned", "csHumanMelee", "CrimeFactionWhiterun [00028848]", "ArmorIronOutfit", "FarmClothesOutfit01"},
                         {Form.cboInfoRace.SelectedItem, Form.cboInfoClass.SelectedItem, Form.cboInfoVoice.SelectedItem, Form.cboInfoCombatStyle.SelectedItem,
                          Form.cboInfoCrimeFaction.SelectedItem, Form.cboInfoDefaultOutfit.SelectedItem, Form.cboInfoSleepingOutfit.SelectedItem})
            ' These are indexes, not texts, so the check depends on the order of the items in each
            ' combo.
            Assert.Equal({1, 3, 1, 0, 2}, {Form.cboInfoAggression.SelectedIndex, Form.cboInfoConfidence.SelectedIndex, Form.cboInfoMorality.SelectedIndex,
                                           Form.cboInfoMood.SelectedIndex, Form.cboInfoAssistance.SelectedIndex})
            Assert.Equal(50D, Form.nudInfoEnergy.Value)
            ' ACBS &H100002: essential and loot corpse on, auto level off, normal stance.
            Assert.Equal({"On", "Off", "Normal", "On"}, {Form.cboInfoEssential.SelectedItem, Form.cboInfoAutoLevel.SelectedItem, Form.cboInfoStance.SelectedItem, Form.cboInfoLootCorpse.SelectedItem})
            Assert.Equal({20D, 21D, 36D, 37D}, {Form.nudOneHanded.Value, Form.nudTwoHanded.Value, Form.nudRestoration.Value, Form.nudEnchanting.Value})
            Assert.Equal({"TownWhiterunFaction [0005C84D]=0", "CompanionsFaction [00072834]=2"}, Rows(Form.flpFactions))
            Assert.Equal({"Healing"}, Rows(Form.flpSpells))
            Assert.Equal({"IronSword=1", "ArmorIronCuirass=1"}, Rows(Form.flpInventory))
            Assert.Equal({"DefaultSandbox", "DefaultSleep"}, Rows(Form.flpAIPacks))
            Assert.Equal({"HairMaleNord01", "HairColor06Brown", "ComplexionNordMale01", "MarksMaleHumanoid01LeftGash", "MaleBrowsHuman01", "MaleEyesHumanAmber", "BeardNord01"},
                         {Form.cboAHair.SelectedItem, Form.cboAHairColor.SelectedItem, Form.cboAComplexion.SelectedItem, Form.cboAMarks.SelectedItem,
                          Form.cboABrows.SelectedItem, Form.cboAEyes.SelectedItem, Form.cboAFacialHair.SelectedItem})
            ' The unknown type reads back as -1 while the others are small non-negative numbers.
            Assert.Equal({2D, -1D, 3D, 1D}, {Form.nudAEyesType.Value, Form.nudAUnknownType.Value, Form.nudANoseType.Value, Form.nudALipsType.Value})
            ' The appearance lists come from the catalog of male Nord faces.
            Assert.Equal({"--NONE--", "HairMaleNord01", "HairMaleNord02"}, Form.cboAHair.Items.Cast(Of String).OrderBy(Function(Item) Item, StringComparer.Ordinal))
            ' A male NPC gets the facial hair list enabled; the female check below expects it
            ' disabled.
            Assert.True(Form.cboAFacialHair.Enabled)

            ' The next NPC replaces every value; a woman gets the female lists and no facial hair.
            SelectNPC(Form, "StubNordFarmer")
            Assert.Equal("Sigrun", Form.lblNPCName.Text)
            ' The factions are replaced, not appended to: only the farmer's single faction
            ' remains.
            Assert.Equal({"TownWhiterunFaction [0005C84D]=0"}, Rows(Form.flpFactions))
            Assert.Equal({"DefaultEat", "DefaultSandbox"}, Rows(Form.flpAIPacks))
            Assert.Equal({"--NONE--", "HairFemaleNord01"}, Form.cboAHair.Items.Cast(Of String).OrderBy(Function(Item) Item, StringComparer.Ordinal))
            Assert.Equal({"--NONE--", "FemaleBrowsHuman01"}, Form.cboABrows.Items.Cast(Of String).OrderBy(Function(Item) Item, StringComparer.Ordinal))
            ' For a woman the facial hair list holds only "--NONE--".
            Assert.Equal({"--NONE--"}, Form.cboAFacialHair.Items.Cast(Of String))
            Assert.False(Form.cboAFacialHair.Enabled)
            Assert.Equal("ComplexionNordFemale01", Form.cboAComplexion.SelectedItem)

            ' With no NPC chosen the tabs are disabled.
            Form.cboNPCs.SelectedIndex = -1
            ' Clearing the selection with index -1 disables the tabs again.
            Assert.False(Form.tbcNPCDetails.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AddButtonsAddOnlyNewChosenEntries()
        Using Form As frmMain = LoadedForm()
            ' Without an NPC nothing is added.
            Form.cboFactionList.SelectedItem = "CompanionsFaction [00072834]"
            Form.btnFactionAdd.PerformClick()
            ' The faction was chosen but no NPC is selected, so the panel stays empty.
            Assert.Empty(Rows(Form.flpFactions))

            SelectNPC(Form, "StubNordMage")
            Form.tbcNPCDetails.SelectedTab = Form.tpgFactions
            ' Selecting the NPC leaves no new faction chosen, so this click only shows the loaded
            ' rank-1 row.
            Form.btnFactionAdd.PerformClick()
            Assert.Equal({"TownWhiterunFaction [0005C84D]=1"}, Rows(Form.flpFactions))
            Form.cboFactionList.SelectedItem = "TownWhiterunFaction [0005C84D]"
            ' Choosing a faction that is already present adds no second row.
            Form.btnFactionAdd.PerformClick()
            Assert.Equal(1, Form.flpFactions.Controls.Count)
            Form.cboFactionList.SelectedItem = "CompanionsFaction [00072834]"
            Form.nudFactionRank.Value = 4
            Form.btnFactionAdd.PerformClick()
            ' A new faction is appended after the loaded one, taking the rank from nudFactionRank.
            Assert.Equal({"TownWhiterunFaction [0005C84D]=1", "CompanionsFaction [00072834]=4"}, Rows(Form.flpFactions))

            Form.tbcNPCDetails.SelectedTab = Form.tpgSpells
            Form.btnSpellAdd.PerformClick()
            Form.cboSpellList.SelectedItem = "Sparks"
            Form.btnSpellAdd.PerformClick()
            ' Sparks was already loaded, so adding it again leaves the three spells unchanged and
            ' in their loaded order.
            Assert.Equal({"Flames", "Sparks", "Healing"}, Rows(Form.flpSpells))

            Form.tbcNPCDetails.SelectedTab = Form.tpgInventory
            Form.cboInventoryList.SelectedItem = "IronSword"
            Form.btnInventoryAdd.PerformClick()
            Assert.Equal({"IronDagger=2"}, Rows(Form.flpInventory))
            Form.nudInventoryCount.Value = 7
            Form.btnInventoryAdd.PerformClick()
            Form.cboInventoryList.SelectedItem = "IronDagger"
            Form.btnInventoryAdd.PerformClick()
            ' The first IronSword click adds no row. After the count is set to 7 the same choice
            ' is appended, and re-adding IronDagger changes nothing.
            Assert.Equal({"IronDagger=2", "IronSword=7"}, Rows(Form.flpInventory))

            Form.tbcNPCDetails.SelectedTab = Form.tpgAIPacks
            Form.cboAIPackList.SelectedItem = "DefaultSleep"
            Form.btnAIPackAdd.PerformClick()
            Form.cboAIPackList.SelectedItem = "DefaultEat"
            Form.btnAIPackAdd.PerformClick()
            ' AI packages are appended in click order.
            Assert.Equal({"DefaultSleep", "DefaultEat"}, Rows(Form.flpAIPacks))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksToConfirmThenRemovesTheRow()
        Using Form As frmMain = LoadedForm()
            SelectNPC(Form, "StubNordMage")
            Form.tbcNPCDetails.SelectedTab = Form.tpgSpells
            ' The second control of each spell row is its Delete button.
            Dim Flames As Button = Form.flpSpells.Controls(0).Controls(1)
            Dim Sparks As Button = Form.flpSpells.Controls(1).Controls(1)

            Flames.PerformClick()
            Assert.Equal("Confirm?", Flames.Text)
            ' Another row's Delete moves the question there.
            Sparks.PerformClick()
            ' Only one row asks at a time: Flames reverts to "Delete" when Sparks takes the
            ' question.
            Assert.Equal({"Delete", "Confirm?"}, {Flames.Text, Sparks.Text})
            Sparks.PerformClick()
            ' Only Sparks is removed; Flames survives because its pending confirmation was moved
            ' away.
            Assert.Equal({"Flames", "Healing"}, Rows(Form.flpSpells))
        End Using
    End Sub

End Class
