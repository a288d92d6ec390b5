''' <summary>
''' Writes the small script files the tests load, in the server's form: UTF-16 with a byte order
''' mark and CRLF line ends, all in a new folder of their own.
''' </summary>
Module modTestData
    Private Function T(ByVal ParamArray pFields() As String) As String
        ' Tab-joins fields into one script line.
        Return String.Join(vbTab, pFields)
    End Function

    Function WriteScript(ByVal pFolder As String, ByVal pName As String, ByVal ParamArray pLines() As String) As String
        Dim pPath As String = IO.Path.Combine(pFolder, pName)
        ' Joins the lines with CRLF and adds a final CRLF. Encoding.Unicode gives UTF-16 with its
        ' byte order mark, and an existing file of the same name is overwritten.
        IO.File.WriteAllText(pPath, String.Join(vbCrLf, pLines) & vbCrLf, Text.Encoding.Unicode)
        Return pPath
    End Function

    ''' <summary>
    ''' A script folder with the three name lists and one file of each kind.
    ''' </summary>
    Function NewScriptFolder() As String
        ' A GUID in "N" form (no hyphens) gives every call a fresh folder under the temp path.
        Dim pDir As String = IO.Path.Combine(IO.Path.GetTempPath, "l2c_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(pDir)
        ' Each name list maps a bracketed name to a number. The item numbers match the ids in
        ' itemdata.txt.
        WriteScript(pDir, "item_pch.txt", T("[small_sword]", "=", "1"), T("[adena]", "=", "57"), T("[leather_shirt]", "=", "23"), T("[potion]", "=", "1060"))
        WriteScript(pDir, "skill_pch.txt", T("[s_power_strike11]", "=", "769"))
        WriteScript(pDir, "npc_pch.txt", T("[gremlin]", "=", "1020001"), T("[orc]", "=", "1020002"), T("[guard]", "=", "1020003"))
        ' The fourth NPC repeats id 20001 under another name, which the duplicate test relies on.
        ' The [guard] is a citizen with empty drop lists.
        WriteScript(pDir, "npcdata.txt",
            T("npc_begin", "warrior", "20001", "[gremlin]", "level=1", "acquire_exp_rate=0.5", "acquire_sp=2", "corpse_make_list={{[potion];1;1;5}}", "additional_make_list={{[adena];1;5;50}}", "additional_make_multi_list={{{{[adena];3;7;100}};70};{{{[small_sword];1;1;100}};2}}", "npc_end"),
            T("npc_begin", "warrior", "20002", "[orc]", "level=40", "acquire_exp_rate=2.5", "acquire_sp=20", "corpse_make_list={}", "additional_make_list={}", "additional_make_multi_list={{{{[adena];10;20;100}};70};{{{[small_sword];1;1;60};{[leather_shirt];1;1;40}};5}}", "npc_end"),
            T("npc_begin", "citizen", "20003", "[guard]", "level=70", "acquire_exp_rate=0", "acquire_sp=0", "corpse_make_list={}", "additional_make_list={}", "additional_make_multi_list={}", "npc_end"),
            T("npc_begin", "warrior", "20001", "[gremlin_copy]", "level=2", "acquire_exp_rate=0.5", "acquire_sp=2", "corpse_make_list={}", "additional_make_list={}", "additional_make_multi_list={}", "npc_end"))
        ' The four items cover weapon, armor, money and potion types, and are followed by one set
        ' line.
        WriteScript(pDir, "itemdata.txt",
            T("item_begin", "weapon", "1", "[small_sword]", "item_type=weapon", "armor_type=none", "etcitem_type=none", "weight=1600", "crystal_type=none", "item_end"),
            T("item_begin", "armor", "23", "[leather_shirt]", "item_type=armor", "armor_type=light", "etcitem_type=none", "weight=2320", "crystal_type=none", "item_end"),
            T("item_begin", "etcitem", "57", "[adena]", "item_type=etcitem", "armor_type=none", "etcitem_type=money", "weight=0", "crystal_type=none", "item_end"),
            T("item_begin", "etcitem", "1060", "[potion]", "item_type=etcitem", "armor_type=none", "etcitem_type=potion", "weight=30", "crystal_type=none", "item_end"),
            T("set_begin", "1", "slot_chest=23", "slot_legs=0", "set_skill=[s_set_light]", "set_end"))
        WriteScript(pDir, "skilldata.txt",
            T("skill_begin", "skill_name=[s_power_strike11]", "skill_id=3", "level=1", "mp_consume2=9", "cast_range=40", "skill_hit_time=1.08", "reuse_delay=13", "attribute=attr_none", "target_type=target", "skill_end"),
            T("skill_begin", "skill_name=[s_mortal_blow11]", "skill_id=16", "level=2", "mp_consume1=2", "mp_consume2=8", "skill_hit_time=1.5", "reuse_delay=11", "attribute=attr_fire", "target_type=self", "abnormal_type=pd_up", "is_magic=1", "skill_end"))
        ' The warrior block includes the fighter block and adds a skill that skill_pch.txt does
        ' not list.
        WriteScript(pDir, "skillacquire.txt",
            "fighter_begin",
            T("skill_begin", "skill_name=[s_power_strike11]", "get_lv=1", "lv_up_sp=50", "skill_end"),
            T("skill_begin", "skill_name=[s_mortal_blow11]", "get_lv=1", "lv_up_sp=50", "skill_end"),
            "fighter_end",
            "warrior_begin",
            "include_fighter",
            T("skill_begin", "skill_name=[s_power_strike12]", "get_lv=20", "lv_up_sp=3100", "skill_end"),
            "warrior_end")
        ' Two AI classes: guard_npc names default_npc after its colon. The first has parameters,
        ' buy/sell and teleport lists, and a handler with variables.
        WriteScript(pDir, "ai.obj",
            "SharedFactoryVersion 324", "Debug 0", "",
            "class default_npc : (null)",
            "parameter_define_begin", vbTab & T("int", "SpecialAttack", "0"), vbTab & T("string", "Greeting", """hello"""), "parameter_define_end", "",
            "property_define_begin",
            vbTab & T("buyselllist_begin", "sell_list0"), vbTab & vbTab & "{57;0}", vbTab & vbTab & "{1;10}", vbTab & "buyselllist_end", "",
            vbTab & T("telposlist_begin", "gludio_tp"), vbTab & vbTab & "{""Gludio Town"";-12672;122776;-3116;1000;0}", vbTab & vbTab & "{""Dion"";15670;142983;-2705;2000;0}", vbTab & "telposlist_end", "",
            "property_define_end", "",
            T("handler 1", "//  CREATED"), vbTab & "variable_begin", vbTab & vbTab & """myself""", vbTab & vbTab & """_choiceN""", vbTab & "variable_end", "",
            vbTab & T("push_event", "//  gg"), vbTab & "push_const 0", "L1", "", "handler_end", "",
            "class_end", "",
            "class guard_npc : default_npc",
            "parameter_define_begin", vbTab & T("int", "MoveAround", "1"), "parameter_define_end", "",
            T("handler 2", "//  TALKED"), vbTab & "shift_sp", "", "handler_end", "",
            "class_end")
        ' Each territory is followed by a maker of the same name. The gludio maker spawns two
        ' gremlins and one orc; the dion maker spawns one guard.
        WriteScript(pDir, "npcpos.txt",
            T("territory_begin", "[gludio_01]", "{{-84000;150000;-3000;-2000};{-83000;150000;-3000;-2000};{-83000;151000;-3000;-2000}}", "territory_end"),
            T("npcmaker_begin", "[gludio_01]", "initial_spawn=all", "maximum_npc=5"),
            vbTab & T("npc_begin", "[gremlin]", "pos=anywhere", "total=2", "respawn=30sec", "npc_end"),
            vbTab & T("npc_begin", "[orc]", "pos=anywhere", "total=1", "respawn=60sec", "npc_end"),
            "npcmaker_end",
            T("territory_begin", "[dion_02]", "{{15000;142000;-2800;-2600};{16000;142000;-2800;-2600};{16000;143000;-2800;-2600}}", "territory_end"),
            T("npcmaker_begin", "[dion_02]", "initial_spawn=all", "maximum_npc=3"),
            vbTab & T("npc_begin", "[guard]", "pos=anywhere", "total=1", "respawn=10sec", "npc_end"),
            "npcmaker_end")
        Return pDir
    End Function

    ''' <summary>
    ''' Makes the folder the working folder, as the program is started from it, and loads its name
    ''' lists.
    ''' </summary>
    Function LoadScriptFolder() As String
        Dim pDir As String = NewScriptFolder()
        IO.Directory.SetCurrentDirectory(pDir)
        ' LoadMainFiles reads the name lists. A failed load stops the test here.
        Assert.True(LoadMainFiles())
        Return pDir
    End Function

    ''' <summary>
    ''' Runs the test with a main window to log to, disposed of afterwards.
    ''' </summary>
    Sub WithMainForm(ByVal pTest As Action)
        ' MainForm is global. It is disposed of and set to Nothing even when the test fails, so no
        ' later test logs to a dead window.
        MainForm = New frmMain
        Try
            pTest()
        Finally
            MainForm.Dispose()
            MainForm = Nothing
        End Try
    End Sub

    Function OwnedForm(Of F As Form)(ByVal pOwner As Form) As F
        ' Returns the first owned form of type F, or Nothing if there is none. Tests use Nothing
        ' to check that a toggled window has closed.
        For Each pForm As Form In pOwner.OwnedForms
            If TypeOf pForm Is F Then Return DirectCast(pForm, F)
        Next
        Return Nothing
    End Function

    Function GridTable(ByVal pGrid As DataGrid) As DataTable
        ' DataSource is cast, not converted, so a grid bound to anything but a DataTable throws
        ' here.
        Return DirectCast(pGrid.DataSource, DataTable)
    End Function
End Module
