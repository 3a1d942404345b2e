/*
 * Holds the package's identifiers in two forms: string constants, which C# accepts as attribute
 * arguments because they are compile-time values, and Guid fields parsed from text for code that
 * compares or passes identifiers at run time. Many identifiers appear in both forms with the same
 * digits, but nothing in the class links a string to its Guid twin, so editing one means editing
 * the other by hand. Some identifiers exist only as strings and others only as Guids. The class
 * has no methods; callers read the members directly.
 */
using System;
using Microsoft.VisualStudio.TextManager.Interop;


namespace PriviNix
{
    /// <summary>
    /// Static, so it cannot be instantiated and only groups members; consts are inlined into
    /// callers at compile time, while the Guid fields are built by the type initializer on first
    /// use.
    /// </summary>
    public static class GuidList
    {
#region GUID strings

        /// <summary>
        /// String forms in this first group use the hyphenated layout without braces; the
        /// console-category and LOGVIEWID strings further down include braces, so code that joins
        /// or compares these strings as text must allow for both layouts.
        /// </summary>
        public const string guidSteelDebugEngineString = "070179B5-5BD4-4a37-B3B5-4E810355F2F8";
        public const string guidSteelPropertyPageString = "4D1CA2ED-0BF2-4979-A584-D8D353899EC1";
        public const string guidSteelProjectNodeString = "895A033A-F2D9-4526-B21C-9EC20AE32597";
        public const string guidSteelCmdSetString = "5EA68EEA-275A-41e6-B68F-C3220B9E1F41";
        /// <summary>
        /// Its Guid twin, guidRailsWizard, sits among the fields below; the two must carry
        /// identical digits.
        /// </summary>
        public const string guidRailsWizardString = "EC4E91A2-8CA1-4895-8CCF-96E8E88F5CDB";
        public const string guidSteelContextString = "0BAC8412-300D-41fa-AABB-CD0ADD75C617";
        public const string guidDebugProcessString = "55D81251-00B7-4589-A598-02721BE1E073";

        /// <summary>
        /// A separate identifier from guidSteelDebugEngineString with no Guid field of its own;
        /// code needing it as a Guid must parse it, and the two debug-engine values must not be
        /// swapped.
        /// </summary>
        public const string guidSteelDebugEngineCLSIDString = "C0A192D8-85A9-426b-ACDA-E8C58831889E";
        /// <summary>
        /// Another string with no Guid twin below; only attribute or string-based callers can use
        /// it without parsing.
        /// </summary>
        public const string guidSteelBuildPropertyPageString = "B2348D33-9917-4643-9E87-B9D7462FE9D7";

        public const string guidRailsLanguageString = "4C9D6DFD-20BB-4709-9EAB-B7761FC710BF";
        /// <summary>
        /// The only string here written in lowercase hex; parsed as a Guid it equals
        /// guidRubyLanguage whatever the case, but an ordinal text comparison with an uppercase
        /// rendering of the same value would not match.
        /// </summary>
        public const string guidRubyLanguageString = "caf47f05-1b78-4a91-9f47-c64496b6df30";

        public const string guidRubyOptionEditorString = "DACD54C9-A9A8-4472-A4AD-E1C7B3DF1DF2";
        public const string guidEmbeddedRubyOptionEditorString = "ACE2E676-9250-477f-865A-BBF01C20AF19";
        public const string guidSteelOptionEditorString = "EBF08C8B-45BC-4aa8-BEBF-9F165CA75901";
        public const string guidDebuggerOptionEditorString = "B0EEAB5B-BB5C-476e-AA8D-F7D72769885B";
        /// <summary>
        /// Unlike the neighbouring option-editor strings, this one has no matching Guid field.
        /// </summary>
        public const string guidRubyFormatOptionEditorString = "7784F2F7-4599-4d89-9196-0405E88876C1";
        public const string guidTextOptionEditorString = "7DBF0759-FC26-4db7-8C17-43B1566BE4B6";

        public const string guidRubyEditorFactoryString = "FDFCF393-8559-4552-8806-ADB0A2B8BCCF";
        public const string guidRailsEditorFactoryString = "A2D1EFF8-7685-40c8-9305-2A57B29950BB";
        /// <summary>
        /// Paired with guidTextMarkerService; the three marker strings that follow are likewise
        /// paired with Guid fields of the same stem.
        /// </summary>
        public const string guidTextMarkerServiceString = "DB66F340-03C2-406e-8128-E87981D06C9E";
        public const string guidRailsWorkbenchPartialMarkerString = "8CF487AD-8EB1-4b48-AAAF-AB44CC9246DB";
        public const string guidRailsWorkbenchLayoutMarkerString = "ED69D619-39B2-46b7-8E2A-AD292F3BA94E";
        public const string guidRailsWorkbenchViewMarkerString = "54345F10-1D78-453e-AF06-2026B45D2605";

        /// <summary>
        /// Console marker strings, each with a Guid twin near the end of the Guid region.
        /// </summary>
        public const string guidConsoleTextMarkerServiceString = "60C58700-E99E-4e16-8511-9A079B06DF76";
        public const string guidConsoleMarkerString = "132A6E40-3172-40f2-A338-744974DDA89F";

        public const string guidRailsWorkbenchNavigatorString = "F093C7DF-DDB0-48aa-95D0-00A6FF25A462";
        public const string guidRubyExplorerString = "FF0245BB-5AE3-406b-BCB8-66BE51080F13";
        
        public const string guidRDocToolWindowString = "78EBA91D-DCC6-43cd-8D4E-C527C1648421";
        public const string guidReferencesToolWindowString = "1B17944F-ADD2-4543-A9B6-0245530D6496";
        public const string guidRakeToolWindowString = "B544E5C5-D586-425d-83D0-B206D5AAF712";
        public const string guidGenerateToolWindowString = "A152C310-15A7-448e-9BE2-AD596A0E533E";

        public const string guidRubyConsoleWindowString = "85B188B0-FE45-4ad2-A5E3-FA41B4A9362C";
        public const string guidScriptConsoleWindowString = "AC959BBE-3B73-43cb-A13E-33D07E10784B";
        public const string guidRailsConsoleWindowString = "29A62A4C-32FC-4a25-A8F5-34668D444F9F";
        public const string guidIRBConsoleWindowString = "F6B024F8-B168-4155-B9C1-0DAEF0004F25";

        /// <summary>
        /// These four include braces, which the Guid(string) constructor accepts, so new Guid on
        /// one gives the same value as the braceless digits; only the Ruby and Script categories
        /// have Guid fields below.
        /// </summary>
        public const string guidRubyConsoleCategoryString = "{E89A2704-B216-4178-AB26-85DF28E8C5EB}";
        public const string guidScriptConsoleCategoryString = "{2A3472CF-4F14-4cbf-BCB6-A078E9C8CFA1}";
        public const string guidRailsConsoleCategoryString = "{7ACB7A67-81EC-4ecf-9E7C-C6197DD7765B}";
        public const string guidIRBConsoleCategoryString = "{EA91E864-D33E-41ac-89FC-9D42174C1C1B}";

        /// <summary>
        /// These two and UICONTEXT_SolutionExists have no Guid field here; code that needs one as a
        /// Guid must parse it, for example new Guid(guidOutputWindowString).
        /// </summary>
        public const string guidSolutionExplorerString = "3ae79031-e1bc-11d0-8f78-00a0c9110057";
        public const string guidOutputWindowString = "34e76e81-ee4a-11d0-ae2e-00a0c90fffc3";

        public const string UICONTEXT_SolutionExists = "f1536ef8-92ec-443c-9ed7-fdadf150da82";

        /// <summary>
        /// Six log-view IDs whose digits differ only in the last hex digit of the first group,
        /// running 8EEA3940 through 8EEA3945; each is repeated as a readonly Guid at the end of the
        /// class, and every pair must stay equal.
        /// </summary>
        public const string LOGVIEWID_View_String = "{8EEA3940-580D-469a-BC50-005E65D138A0}";
        public const string LOGVIEWID_Composite_String = "{8EEA3941-580D-469a-BC50-005E65D138A0}";
        public const string LOGVIEWID_Layout_String = "{8EEA3942-580D-469a-BC50-005E65D138A0}";
        public const string LOGVIEWID_Partial_String = "{8EEA3943-580D-469a-BC50-005E65D138A0}";
        public const string LOGVIEWID_Other_String = "{8EEA3944-580D-469a-BC50-005E65D138A0}";
        public const string LOGVIEWID_HTML_String = "{8EEA3945-580D-469a-BC50-005E65D138A0}";

        public const string guidSettingsString = "7030DBC7-45E4-4689-819B-31BA00C85426";
        /// <summary>
        /// The Guid twin of this string is named guidSteelPackage rather than following the
        /// string's name stem, so searching by the stem will not find it.
        /// </summary>
        public const string guidSteelPkgString = "325B8569-0C7C-4a6a-8AF8-89C3B6BC9E74";
#endregion

#region GUIDs
        /// <summary>
        /// Each Guid is parsed once during type initialization; a malformed string would throw
        /// there and leave every static field of the class unusable, whereas the const strings
        /// above are inlined and unaffected. These fields are not readonly, so their values can be
        /// reassigned at run time, unlike the LOGVIEWID fields at the end.
        /// </summary>
        public static Guid guidSteelDebugEngine = new Guid("070179B5-5BD4-4a37-B3B5-4E810355F2F8");
        public static Guid guidSteelPropertyPage = new Guid("4D1CA2ED-0BF2-4979-A584-D8D353899EC1");
        public static Guid guidSteelProjectNode = new Guid("895A033A-F2D9-4526-B21C-9EC20AE32597");
        public static Guid guidRubyEditorFactory = new Guid("FDFCF393-8559-4552-8806-ADB0A2B8BCCF");
        public static Guid guidRailsEditorFactory = new Guid("A2D1EFF8-7685-40c8-9305-2A57B29950BB");
        /// <summary>
        /// Built from lowercase text, yet Guid equality compares values, so it equals a Guid parsed
        /// from the same digits in uppercase.
        /// </summary>
        public static Guid guidRubyLanguage = new Guid("caf47f05-1b78-4a91-9f47-c64496b6df30");
        public static Guid guidSteelCmdSet = new Guid("5EA68EEA-275A-41e6-B68F-C3220B9E1F41");
        public static Guid guidRailsLanguage = new Guid("4C9D6DFD-20BB-4709-9EAB-B7761FC710BF");
        /// <summary>
        /// Same digits as guidSteelPkgString.
        /// </summary>
        public static Guid guidSteelPackage = new Guid("325B8569-0C7C-4a6a-8AF8-89C3B6BC9E74");
        public static Guid guidRubyExplorer = new Guid("FF0245BB-5AE3-406b-BCB8-66BE51080F13");
        public static Guid guidRubyOptionEditor = new Guid("DACD54C9-A9A8-4472-A4AD-E1C7B3DF1DF2");
        public static Guid guidEmbeddedRubyOptionEditor = new Guid("ACE2E676-9250-477f-865A-BBF01C20AF19");
        public static Guid guidSteelOptionEditor = new Guid("EBF08C8B-45BC-4aa8-BEBF-9F165CA75901");
        public static Guid guidDebuggerOptionEditor = new Guid("B0EEAB5B-BB5C-476e-AA8D-F7D72769885B");
        public static Guid guidRailsWizard = new Guid("EC4E91A2-8CA1-4895-8CCF-96E8E88F5CDB");
        /// <summary>
        /// Braced text yields the same value as the braceless form; Guid.ToString() with no format
        /// renders it lowercase without braces, so its text will not equal
        /// guidRubyConsoleCategoryString.
        /// </summary>
        public static Guid guidRubyConsoleCategory = new Guid("{E89A2704-B216-4178-AB26-85DF28E8C5EB}");
        public static Guid guidScriptConsoleCategory = new Guid("{2A3472CF-4F14-4cbf-BCB6-A078E9C8CFA1}");
        public static Guid guidSteelContext = new Guid("0BAC8412-300D-41fa-AABB-CD0ADD75C617");
        public static Guid guidRubyConsoleWindow = new Guid("85B188B0-FE45-4ad2-A5E3-FA41B4A9362C");
        public static Guid guidGenerateToolWindow = new Guid("A152C310-15A7-448e-9BE2-AD596A0E533E");
        public static Guid guidRakeToolWindow = new Guid("B544E5C5-D586-425d-83D0-B206D5AAF712");
        public static Guid guidReferencesToolWindow = new Guid("1B17944F-ADD2-4543-A9B6-0245530D6496");
        public static Guid guidRDocToolWindow = new Guid("78EBA91D-DCC6-43cd-8D4E-C527C1648421");
        /// <summary>
        /// Twin of guidDebugProcessString in the string region.
        /// </summary>
        public static Guid guidDebugProcess = new Guid("55D81251-00B7-4589-A598-02721BE1E073");
        public static Guid guidRailsWorkbenchViewMarker = new Guid("54345F10-1D78-453e-AF06-2026B45D2605");
        public static Guid guidRailsWorkbenchPartialMarker = new Guid("8CF487AD-8EB1-4b48-AAAF-AB44CC9246DB");
        public static Guid guidRailsWorkbenchLayoutMarker = new Guid("ED69D619-39B2-46b7-8E2A-AD292F3BA94E");
        /// <summary>
        /// These marker Guids mirror the marker strings one for one; a value changed in only one
        /// place would make string-based registration and Guid-based lookup disagree.
        /// </summary>
        public static Guid guidTextMarkerService = new Guid("DB66F340-03C2-406e-8128-E87981D06C9E");
        public static Guid guidRailsWorkbenchNavigator = new Guid("F093C7DF-DDB0-48aa-95D0-00A6FF25A462");
        public static Guid guidScriptConsoleWindow = new Guid("AC959BBE-3B73-43cb-A13E-33D07E10784B");
        public static Guid guidIRBConsoleWindow = new Guid("F6B024F8-B168-4155-B9C1-0DAEF0004F25");
        public static Guid guidRailsConsoleWindow = new Guid("29A62A4C-32FC-4a25-A8F5-34668D444F9F");
        /// <summary>
        /// Twin of guidTextOptionEditorString, declared out of order relative to the string region.
        /// </summary>
        public static Guid guidTextOptionEditor = new Guid("7DBF0759-FC26-4db7-8C17-43B1566BE4B6");
        public static Guid guidConsoleTextMarkerService = new Guid("60C58700-E99E-4e16-8511-9A079B06DF76");
        public static Guid guidConsoleMarker = new Guid("132A6E40-3172-40f2-A338-744974DDA89F");

        /// <summary>
        /// These three and everything below exist only as Guid fields with no string constant, so
        /// they cannot be used directly as attribute arguments.
        /// </summary>
        public static Guid guidFilterAllLocals = new Guid("196db21f-5f22-45a9-b5a3-32cddb30db06");
        public static Guid guidFilterArgs = new Guid("804bccea-0475-4ae7-8a46-1862688ab863");
        public static Guid guidFilterLocals = new Guid("e74721bb-10c0-40f5-807f-920d37f95419");

        //  Debugger event interface ids

        public static Guid IID_IDebugEngineCreateEvent2 = new Guid("fe5b734c-759d-4e59-ab04-f103343bdd06");
        /// <summary>
        /// Guid comparison is by value, so an interface ID received at run time matches these
        /// fields with == or Equals regardless of how its text was cased.
        /// </summary>
        public static Guid IID_IDebugProgramCreateEvent2 = new Guid("96cd11ee-ecd4-4e89-957e-b5d496fc4139");
        public static Guid IID_IDebugLoadCompleteEvent2 = new Guid("b1844850-1349-45d4-9f12-495212f5eb0b");
        public static Guid IID_IDebugEntryPointEvent2 = new Guid("e8414a3e-1642-48ec-829e-5f4040e16da9");
        public static Guid IID_IDebugProgramDestroyEvent2 = new Guid("e147e9e3-6440-4073-a7b7-a65592c714b5");
        public static Guid IID_IDebugThreadCreateEvent2 = new Guid("2090ccfc-70c5-491d-a5e8-bad2dd9ee3ea");
        public static Guid IID_IDebugBreakpointEvent2 = new Guid("501c1e21-c557-48b8-ba30-a1eab0bc4a74");
        public static Guid IID_IDebugBreakEvent2 = new Guid("c7405d1d-e24b-44e0-b707-d8a5a4e1641b");
        public static Guid IID_IDebugStepCompleteEvent2 = new Guid("0f7f24c1-74d9-4ea6-a3ea-7edb2d81441d");
        public static Guid IID_IDebugExceptionEvent2 = new Guid("51a94113-8788-4a54-ae15-08b74ff922d0");
        public static Guid IID_IDebugBreakpointBoundEvent2 = new Guid("1dddb704-cf99-4b8a-b746-dabb01dd13a0");
        public static Guid IID_IDebugProcessCreateEvent2 = new Guid("bac3780f-04da-4726-901c-ba6a4633e1ca");
        public static Guid IID_IDebugBreakpointErrorEvent2 = new Guid("abb0ca42-f82b-4622-84e4-6903ae90f210");
        public static Guid IID_IDebugBreakpointUnboundEvent2 = new Guid("78d1db4f-c557-4dc5-a2dd-5369d21b1c8c");
        public static Guid IID_IDebugExpressionEvaluationCompleteEvent2 = new Guid("c0e13a85-238a-4800-8315-d947c960a843");

        /// <summary>
        /// Two class identifiers kept as Guids only; any string form a caller needs must come from
        /// ToString, which yields lowercase without braces.
        /// </summary>
        public static Guid CLSID_ProgramPublisher = new Guid("d04d550d-1ea8-4e37-830e-700fea447688");
        public static Guid CLSID_MsProgramProvider = new Guid("170ec3fc-4e80-40ab-a85a-55900c7c70de");

        /// <summary>
        /// Written in uppercase with lowercase segments mixed in, which makes no difference to the
        /// parsed value.
        /// </summary>
        public static Guid guidHTMLEditor = new Guid("C76D83F8-A489-11D0-8195-00A0C91BBEE3");

        public static Guid guidHTMLEditorCTX = new Guid("D7E8C5E1-BDB8-11d0-9C88-0000F8040A53");

        // Debugger command guid
        public static Guid guidVSDebugCommand = new Guid("C9DD4A59-47FB-11d2-83E7-00C04F9902C1");

        /// <summary>
        /// Held only as a Guid, so code needing it as text must render it with ToString.
        /// </summary>
        public static Guid guidCmdUI_TextEditor = new Guid("8B382828-6202-11d1-8870-0000F87579D2");

        // doc outline window
        public static Guid guidDocOutline = new Guid("25f7e850-ffa1-11d0-b63f-00a0c922e851");

        /// <summary>
        /// Held only as a Guid, like the other editor identifiers in this group.
        /// </summary>
        public static Guid guidTextEditorCategory = new Guid("A27B4E24-A735-4D1D-B8E7-9716E1E3D8E0");

        // General: view masters settings
        public static Guid guidEditPropCategory_View_MasterSettings = new Guid("D1756E7C-B7FD-49a8-B48E-87B14A55655A");

        // Guids of the log views in the Output window.
        public static readonly Guid LOGVIEWID_View =  new Guid("{8EEA3940-580D-469a-BC50-005E65D138A0}");
        /// <summary>
        /// Readonly, unlike the fields above, so these cannot be reassigned after type
        /// initialization; each must carry the same digits as the LOGVIEWID string constant with
        /// the same stem.
        /// </summary>
        public static readonly Guid LOGVIEWID_Composite =  new Guid("{8EEA3941-580D-469a-BC50-005E65D138A0}");
        public static readonly Guid LOGVIEWID_Layout =  new Guid("{8EEA3942-580D-469a-BC50-005E65D138A0}");
        public static readonly Guid LOGVIEWID_Partial =  new Guid("{8EEA3943-580D-469a-BC50-005E65D138A0}");
        public static readonly Guid LOGVIEWID_Other =  new Guid("{8EEA3944-580D-469a-BC50-005E65D138A0}");
        public static readonly Guid LOGVIEWID_HTML =  new Guid("{8EEA3945-580D-469a-BC50-005E65D138A0}");

    #endregion
    }
}
