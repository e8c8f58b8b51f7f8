' The texts and images dlgAddManualEntryVariable reads from My.Resources (Resources.ManualEntry.resx).
Namespace My.Resources

    Partial Module Resources

        ''' <summary>
        ''' Holds the manager for the ManualEntry table once it is built. It stays Nothing until the
        ''' first property below is read, and every later read reuses the same instance.
        ''' </summary>
        Private manualEntryResourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Every text and image property goes through this getter, so the table is opened lazily on
        ''' first use. Building a ResourceManager does not read the table yet, so a wrong base name
        ''' only shows up as an exception on the first GetString or GetObject call.
        ''' </summary>
        Private ReadOnly Property ManualEntryResourceManager() As Global.System.Resources.ResourceManager
            Get
                If manualEntryResourceMan Is Nothing Then
                    ' The base name must equal the embedded resource's full name, which is the
                    ' namespace plus the file name without culture or extension. This manager is
                    ' separate from the default My.Resources table, so a key added to another
                    ' .resx file is not found through it.
                    manualEntryResourceMan = New Global.System.Resources.ResourceManager("CommonFilesPerf.Resources.ManualEntry", GetType(Resources).Assembly)
                End If
                Return manualEntryResourceMan
            End Get
        End Property

        Friend ReadOnly Property ADD() As String
            Get
                ' Culture is the module's shared override. When it is Nothing, the lookup uses the
                ' calling thread's current UI culture and falls back to the neutral table.
                ' GetString returns Nothing for a key that no table holds, and joining Nothing
                ' with & gives an empty piece rather than an error.
                Return ManualEntryResourceManager.GetString("ADD", Culture)
            End Get
        End Property

        Friend ReadOnly Property UPDATE() As String
            Get
                Return ManualEntryResourceManager.GetString("UPDATE", Culture)
            End Get
        End Property

        Friend ReadOnly Property OPTIONS() As String
            Get
                Return ManualEntryResourceManager.GetString("OPTIONS", Culture)
            End Get
        End Property

        Friend ReadOnly Property SELECTED_ITEMS() As String
            Get
                Return ManualEntryResourceManager.GetString("SELECTED_ITEMS", Culture)
            End Get
        End Property

        ''' <summary>
        ''' SEMICOLON, SPACE and NEW_LINE are separators taken from the table rather than literals,
        ''' so any text built with them changes if a translated table holds other characters.
        ''' </summary>
        Friend ReadOnly Property SEMICOLON() As String
            Get
                Return ManualEntryResourceManager.GetString("SEMICOLON", Culture)
            End Get
        End Property

        Friend ReadOnly Property SPACE() As String
            Get
                Return ManualEntryResourceManager.GetString("SPACE", Culture)
            End Get
        End Property

        Friend ReadOnly Property NEW_LINE() As String
            Get
                Return ManualEntryResourceManager.GetString("NEW_LINE", Culture)
            End Get
        End Property

        ''' <summary>
        ''' Each property asks for the key spelled exactly as its own name. ResourceManager matches
        ''' names case-sensitively unless IgnoreCase is set, so renaming a property or its .resx
        ''' entry without the other returns Nothing.
        ''' </summary>
        Friend ReadOnly Property A_COMPASS_BEARING_BETWEEN_0_AND_360_DEGR() As String
            Get
                Return ManualEntryResourceManager.GetString("A_COMPASS_BEARING_BETWEEN_0_AND_360_DEGR", Culture)
            End Get
        End Property

        Friend ReadOnly Property CANNOT_SAVE_VARIABLE() As String
            Get
                Return ManualEntryResourceManager.GetString("CANNOT_SAVE_VARIABLE", Culture)
            End Get
        End Property

        Friend ReadOnly Property DEFAULT_ITEM1() As String
            Get
                Return ManualEntryResourceManager.GetString("DEFAULT_ITEM1", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUE_AS_A_COMPASS_BEARING_N_0__N18() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUE_AS_A_COMPASS_BEARING_N_0__N18", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUE_BY_SELECTING_ITEM_FROM() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUE_BY_SELECTING_ITEM_FROM", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUE_IN_DEGREES_0_TO_360_ONL() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUE_IN_DEGREES_0_TO_360_ONL", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUE_IN_DEGREES_180_TO_180_A() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUE_IN_DEGREES_180_TO_180_A", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUE_MANUALLY_AT_TIME_OF_PER() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUE_MANUALLY_AT_TIME_OF_PER", Culture)
            End Get
        End Property

        Friend ReadOnly Property ENTER_VALUES_FOR_EACH_ITEM_THEN_SELECT_T() As String
            Get
                Return ManualEntryResourceManager.GetString("ENTER_VALUES_FOR_EACH_ITEM_THEN_SELECT_T", Culture)
            End Get
        End Property

        ''' <summary>
        ''' The seven FORMAT keys are separate entries read one by one. Nothing here ties them
        ''' together, so a list filled from them takes the order in which the caller reads them.
        ''' </summary>
        Friend ReadOnly Property FORMAT__1_NO_DECIMALS___1() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__1_NO_DECIMALS___1", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__2_ONE_DECIMAL__1_0__() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__2_ONE_DECIMAL__1_0__", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__3_TWO_DECIMALS__1_00_() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__3_TWO_DECIMALS__1_00_", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__4_THREE_DECIMALS__1_000() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__4_THREE_DECIMALS__1_000", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__5_FOUR_DECIMALS__1_0000() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__5_FOUR_DECIMALS__1_0000", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__6_FIVE_DECIMALS__1_00000() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__6_FIVE_DECIMALS__1_00000", Culture)
            End Get
        End Property

        Friend ReadOnly Property FORMAT__7_SIX_DECIMALS__1_000000() As String
            Get
                Return ManualEntryResourceManager.GetString("FORMAT__7_SIX_DECIMALS__1_000000", Culture)
            End Get
        End Property

        ''' <summary>
        ''' These message properties return the stored text only, and no formatting arguments are
        ''' applied here. Any placeholders in a translated text reach the caller exactly as written.
        ''' </summary>
        Friend ReadOnly Property INVALID_CHARACTERS_ARE() As String
            Get
                Return ManualEntryResourceManager.GetString("INVALID_CHARACTERS_ARE", Culture)
            End Get
        End Property

        Friend ReadOnly Property LIST_TYPE_TEXT() As String
            Get
                Return ManualEntryResourceManager.GetString("LIST_TYPE_TEXT", Culture)
            End Get
        End Property

        Friend ReadOnly Property MUST_HAVE_AT_LEAST_2_ITEMS() As String
            Get
                Return ManualEntryResourceManager.GetString("MUST_HAVE_AT_LEAST_2_ITEMS", Culture)
            End Get
        End Property

        Friend ReadOnly Property NAME_CANNOT_BE_BLANK() As String
            Get
                Return ManualEntryResourceManager.GetString("NAME_CANNOT_BE_BLANK", Culture)
            End Get
        End Property

        Friend ReadOnly Property NAME_HAS_ILLEGAL_CHARACTERS() As String
            Get
                Return ManualEntryResourceManager.GetString("NAME_HAS_ILLEGAL_CHARACTERS", Culture)
            End Get
        End Property

        Friend ReadOnly Property NAME_IS_A_RESERVED_NAME() As String
            Get
                Return ManualEntryResourceManager.GetString("NAME_IS_A_RESERVED_NAME", Culture)
            End Get
        End Property

        Friend ReadOnly Property NAME_MUST_BE_UNIQUE() As String
            Get
                Return ManualEntryResourceManager.GetString("NAME_MUST_BE_UNIQUE", Culture)
            End Get
        End Property

        Friend ReadOnly Property THAT_ENTRY_ALREADY_EXISTS() As String
            Get
                Return ManualEntryResourceManager.GetString("THAT_ENTRY_ALREADY_EXISTS", Culture)
            End Get
        End Property

        Friend ReadOnly Property THIS_WILL_DELETE_THE_CURRENT_FIELD_INFORM() As String
            Get
                Return ManualEntryResourceManager.GetString("THIS_WILL_DELETE_THE_CURRENT_FIELD_INFORM", Culture)
            End Get
        End Property

        ''' <summary>
        ''' GetObject returns Nothing for an absent key, and CType passes Nothing through, so a
        ''' missing image gives Nothing. An entry of another type throws InvalidCastException here.
        ''' </summary>
        Friend ReadOnly Property trash() As Global.System.Drawing.Bitmap
            Get
                Return CType(ManualEntryResourceManager.GetObject("trash", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Down and Up are read the same way as trash, under keys whose case must match.
        ''' </summary>
        Friend ReadOnly Property Down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ManualEntryResourceManager.GetObject("Down", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Up() As Global.System.Drawing.Bitmap
            Get
                Return CType(ManualEntryResourceManager.GetObject("Up", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
