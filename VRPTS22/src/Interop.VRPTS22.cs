/*
 * Declares the .NET view of a COM report engine: enumerations of its option codes, Report and
 * Section objects with their fields, and the two parameterless events of its source interface.
 * Members of ReportClass and SectionClass are extern, so the runtime routes each call to the COM
 * object, matched by the DispIds and declaration order they share with _Report and _Section.
 * Adding a handler to NewPage or PrintFooter goes through the event provider. The engine then
 * calls a __Report_SinkHelper through the __Report dispatch interface, and the helper forwards the
 * call to the delegate stored for that event.
 */
namespace VRPTS22
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Sink object for the engine's events: it implements the __Report dispatch interface so the
    /// COM object can call NewPage and PrintFooter on it, and passes each call on to the delegate
    /// kept for that event. ClassInterfaceType.None means COM sees only __Report on it, with no
    /// extra class interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class __Report_SinkHelper : VRPTS22.__Report
    {
        
        // connection cookie
        public int m_dwCookie;
        
        /// <summary>
        /// Public field, so the code that advises this sink sets it directly. While it is null, an
        /// incoming PrintFooter call does nothing.
        /// </summary>
        public __Report_PrintFooterEventHandler m_PrintFooterDelegate;
        
        /// <summary>
        /// Run on each NewPage call from the engine. It works the same way as the footer delegate,
        /// and null again means the call is ignored.
        /// </summary>
        public __Report_NewPageEventHandler m_NewPageDelegate;
        
        /// <summary>
        /// Reached through __Report with DispId 2. The null check turns a call that arrives before
        /// a handler is set into a no-op rather than a NullReferenceException inside a COM
        /// callback.
        /// </summary>
        public void PrintFooter()
        {
            if ((this.m_PrintFooterDelegate != null))
            {
                this.m_PrintFooterDelegate();
            }
        }
        
        /// <summary>
        /// Reached through __Report with DispId 1, guarded in the same way as PrintFooter.
        /// </summary>
        public void NewPage()
        {
            if ((this.m_NewPageDelegate != null))
            {
                this.m_NewPageDelegate();
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly can create a sink. It starts with cookie 0 and
        /// both delegates null, so both event calls do nothing until the fields are filled.
        /// </summary>
        internal __Report_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_PrintFooterDelegate = null;
            this.m_NewPageDelegate = null;
        }
    }
    /// <summary>
    /// These values are the integers passed to and from the engine. Changing a value changes what
    /// the engine receives even if the name stays the same.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("22D93584-7AA8-48CD-B540-026C565E884B")]
    public enum BorderStyleTypes
    {
        cBSSolid = 0,
        
        cBSDash = 1,
        
        cBSDot = 2,
        
        cBSDashDot = 3,
        
        cBSDashDotDot = 4,
        
        cBSTransparent = 5,
        
        cBSInsideSolid = 6,
    }
    /// <summary>
    /// Numbering starts at 1 and skips 4. As a result, 0 and 4 are not named values, yet a cast
    /// from any int still compiles and goes through unchecked.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("BFD57550-4D2A-433A-8DEA-E4A95312C516")]
    public enum FieldTypes
    {
        cFieldText = 1,
        
        cFieldSquare = 2,
        
        cFieldPicture = 3,
        
        cFieldLine = 5,
    }
    /// <summary>
    /// Transparent is 1 here but 5 in BorderStyleTypes, so the two enums cannot be cast into each
    /// other. For example, casting cBSTransparent (5) to FillStyleTypes yields cDownwardDiagonal.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("FAE76F6A-1C28-41CA-B21C-AF16C860E932")]
    public enum FillStyleTypes
    {
        cFSSolid = 0,
        
        cFSTransparent = 1,
        
        cHorizontalLine = 2,
        
        cVerticalLine = 3,
        
        cUpwardDiagonal = 4,
        
        cDownwardDiagonal = 5,
        
        cCross = 6,
        
        cDiagonalCross = 7,
    }
    [System.Runtime.InteropServices.GuidAttribute("BE9155F6-DE61-4A95-B605-242BA604B58D")]
    public enum Justifications
    {
        cJustificationLeft = 0,
        
        cJustificationRight = 1,
        
        cJustificationCenter = 2,
    }
    /// <summary>
    /// Starts at 1, so default(LineStyleTypes) is 0, which is not a named value.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("03C387CD-A0E0-4424-844A-094C7699D97D")]
    public enum LineStyleTypes
    {
        cLineHorizontal = 1,
        
        cLineVertical = 2,
    }
    [System.Runtime.InteropServices.GuidAttribute("ED072DF9-2941-4D45-99FC-0B4EE124A614")]
    public enum Orientations
    {
        cPortrait = 0,
        
        cLandscape = 1,
    }
    /// <summary>
    /// The default value 0 is cOutputToUnknown, so an unset OutputOptions variable reads as
    /// unknown, not as screen.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("7096EB17-F9E8-4204-9D82-99628C49335F")]
    public enum OutputOptions
    {
        cOutputToUnknown = 0,
        
        cOutputToScreen = 1,
        
        cOutputToPrinter = 2,
        
        cOutputToPDF = 3,
    }
    /// <summary>
    /// The ComSourceInterfaces string lists source interfaces separated by a NUL and ended by two,
    /// and here it names __Report alone. With ComImport and FCanCreate, `new ReportClass()` creates
    /// the COM object for the class Guid and returns a runtime callable wrapper over it.
    /// </summary>
    [ComSourceInterfaces("VRPTS22.__Report\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("E3553EA4-BAEC-4909-BF66-1FF2CA9A2C4E")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public class ReportClass : _Report, Report, __Report_Event
    {
        /// <summary>
        /// All three arguments are passed by reference in both directions. The two ints come back
        /// holding whatever the engine wrote, so pass variables and read them after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void CalcNumOfLines([In()] [Out()] [MarshalAs(UnmanagedType.Interface)] 
        ref Field fld, [In()] [Out()] ref int NumOfLinesOnPage, [In()] [Out()] ref int TotalNumOfLines);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        public virtual extern bool LoadReport([In()] [MarshalAs(UnmanagedType.BStr)] string ReportName);
        
        /// <summary>
        /// Optional only marks the argument optional for late-bound callers. A C# caller must still
        /// pass a string variable by ref, and the engine may overwrite it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        public virtual extern bool SaveReport([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.BStr)] 
        ref string ReportName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809379)]
        public virtual extern void CloseWindow();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        public virtual extern void EndReport();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809386)]
        public virtual extern void PrintNewPage();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809387)]
        public virtual extern void SetPageFooter([In()] [MarshalAs(UnmanagedType.BStr)] string SectionName);
        
        /// <summary>
        /// The object is marshalled as a VARIANT, so any value convertible to one can be passed
        /// here. SetPageFooter, by contrast, accepts only a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        public virtual extern void PrintSection([In()] [MarshalAs(UnmanagedType.Struct)] object SectionName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809396)]
        public virtual extern void CancelReport();
        
        /// <summary>
        /// The name goes in by ref both ways. The returned Section is a wrapper over the engine's
        /// own section object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809402)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VRPTS22.Section AddSection([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] 
        ref string SectionName);
        
        /// <summary>
        /// A twip is 1/1440 inch, so on a 96-pixel-per-inch display this would be 1440 / 96 = 15. A
        /// 40-pixel offset then becomes 600 twips, the unit Field.Top and Height use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809403)]
        public virtual extern float TwipsPerPixelX();
        
        /// <summary>
        /// This is kept apart from the X value because horizontal and vertical resolution can
        /// differ. Use it to convert heights and Top.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809404)]
        public virtual extern float TwipsPerPixelY();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809405)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetTmpPath();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetTmpName([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object sPath);
        
        /// <summary>
        /// The result comes back as a VARIANT unpacked into object, so the caller must check and
        /// cast it to the type it actually holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809407)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ByteArray([In()] [MarshalAs(UnmanagedType.BStr)] string FileName);
        
        /// <summary>
        /// Each of the nine VARIANT arguments is optional only for late binding. From C#, every one
        /// must be passed by ref. To leave one out, pass a variable holding
        /// System.Reflection.Missing.Value, which COM receives as a missing argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809408)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern bool ResetPrinter([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Orientation, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object PageSize, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Copies, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Collate, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Duplex, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object PaperBin, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Quality, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Color, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object GrayScale);
        
        /// <summary>
        /// The window handle crosses as a 32-bit int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809409)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void StartPrintingWithSetupDialog([In()] int hwnd);
        
        public virtual extern int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        
        /// <summary>
        /// The index is a VARIANT: a number from 1, or a section's name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VRPTS22.Section Section([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        public virtual extern bool ShowProcessingDialog { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        /// <summary>
        /// Typed as OutputOptions, but the engine stores and returns the plain integer, so it may
        /// read back a number that is not a named value.
        /// </summary>
        public virtual extern OutputOptions OutputTo { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        public virtual extern string OutputFilename { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        public virtual extern event __Report_NewPageEventHandler NewPage;
        
        public virtual extern event __Report_PrintFooterEventHandler PrintFooter;
    }
    /// <summary>
    /// Wrapper class for a section object. Its members mirror _Section and carry the same DispIds,
    /// so early-bound and late-bound calls reach the same engine member.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("253CBC0E-7B30-47C3-BD24-5F49E368FB8E")]
    [ComImport()]
    public class SectionClass : _Section, Section
    {
        /// <summary>
        /// FieldName is passed by ref both ways. The returned Field is the engine's object for that
        /// field.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VRPTS22.Field AddField([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] 
        ref string FieldName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        public virtual extern void Clear();
        
        /// <summary>
        /// Takes a VARIANT, like PrintSection, so the argument need not be a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void PrintField([In()] [MarshalAs(UnmanagedType.Struct)] object vFieldName);
        
        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        /// <summary>
        /// The index is a VARIANT holding the field's name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VRPTS22.Field Field([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
    }
    [System.Runtime.InteropServices.GuidAttribute("FCD1D1C9-FE4F-4BFB-BF48-96377B14AE6B")]
    public enum WindowStates
    {
        cNormal = 0,
        
        cMinimized = 1,
        
        cMaximized = 2,
    }
    /// <summary>
    /// The value 3 is c200_Percent, which comes after c50_Percent at 2. The numbers do not follow
    /// zoom size, so compare by name, never by &lt; or &gt;.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("03CFE9F8-3B51-44A0-A9C7-C9D8914B9C74")]
    public enum ZoomTypes
    {
        c100_Percent = 0,
        
        c75_Percent = 1,
        
        c50_Percent = 2,
        
        c200_Percent = 3,
        
        cPage_Width = 4,
    }
    /// <summary>
    /// In a ComImport interface, declaration order sets each member's vtable slot. Adding, removing
    /// or reordering members here shifts every later call to a different method in the COM object.
    /// </summary>
    [Guid("AB2CED50-4303-47D9-A3F9-EA5D0E730D28")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _Report
    {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void CalcNumOfLines([In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref Field fld, [In()] [Out()] ref int NumOfLinesOnPage, [In()] [Out()] ref int TotalNumOfLines);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        bool LoadReport([In()] [MarshalAs(UnmanagedType.BStr)] string ReportName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        bool SaveReport([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.BStr)] ref string ReportName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809379)]
        void CloseWindow();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        void EndReport();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809386)]
        void PrintNewPage();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809387)]
        void SetPageFooter([In()] [MarshalAs(UnmanagedType.BStr)] string SectionName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        void PrintSection([In()] [MarshalAs(UnmanagedType.Struct)] object SectionName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809396)]
        void CancelReport();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809402)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VRPTS22.Section AddSection([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string SectionName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809403)]
        float TwipsPerPixelX();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809404)]
        float TwipsPerPixelY();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809405)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetTmpPath();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetTmpName([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] ref object sPath);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809407)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ByteArray([In()] [MarshalAs(UnmanagedType.BStr)] string FileName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809408)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        bool ResetPrinter([In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Orientation, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object PageSize, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Copies, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Collate, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Duplex, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object PaperBin, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Quality, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object Color, [In()] [Out()] [Optional()] [MarshalAs(UnmanagedType.Struct)] 
        ref object GrayScale);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809409)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void StartPrintingWithSetupDialog([In()] int hwnd);
        
        /// <summary>
        /// Properties take vtable slots too, so they must keep their place between
        /// StartPrintingWithSetupDialog and Section.
        /// </summary>
        int Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VRPTS22.Section Section([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        bool ShowProcessingDialog { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        OutputOptions OutputTo { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        
        string OutputFilename { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
    }
    /// <summary>
    /// The coclass interface that `New Report` creates. Its CoClass names the class that is made.
    /// </summary>
    [Guid("AB2CED50-4303-47D9-A3F9-EA5D0E730D28")]
    [CoClass(typeof(ReportStandIn))]
    [ComImport()]
    public interface Report : _Report, __Report_Event
    {
    }
    /// <summary>
    /// The same vtable rule as _Report applies here. Keep the member order exactly as declared.
    /// </summary>
    [Guid("50D4A33F-9AEC-431A-9ABC-AF3758DE4B7E")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _Section
    {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809352)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VRPTS22.Field AddField([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string FieldName);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809353)]
        void Clear();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809354)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void PrintField([In()] [MarshalAs(UnmanagedType.Struct)] object vFieldName);
        
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VRPTS22.Field Field([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
    }
    /// <summary>
    /// Because of CoClass, `new Section()` in C# compiles to creating a SectionClass.
    /// </summary>
    [Guid("50D4A33F-9AEC-431A-9ABC-AF3758DE4B7E")]
    [CoClass(typeof(SectionClass))]
    [ComImport()]
    public interface Section : _Section
    {
    }
    /// <summary>
    /// A field of a section. Top and Height are in twips; Value is any value, printed as text, or
    /// a picture's file path or bytes.
    /// </summary>
    public interface Field
    {
        
        object Value { get; set; }
        
        /// <summary>
        /// Measured in twips, so a pixel offset must be multiplied by TwipsPerPixelY before it is
        /// assigned here.
        /// </summary>
        int Top { get; set; }
        
        int Height { get; set; }
    }
    /// <summary>
    /// Dispatch-only, so the engine invokes these through IDispatch by DispId. The DispIds 1 and 2
    /// must stay as they are, while the method names do not matter to COM.
    /// </summary>
    [InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("28A38A2E-20D5-4571-8CE5-8E7B1EDD701C")]
    [ComImport()]
    public interface __Report
    {
        
        /// <summary>
        /// PreserveSig stops the runtime from converting a failure HRESULT into an exception for
        /// these calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void NewPage();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void PrintFooter();
    }
    /// <summary>
    /// The events of the source interface as .NET events. Adding a handler goes through
    /// __Report_EventProvider, which advises a sink on the engine's connection point.
    /// </summary>
    [ComEventInterface(typeof(__Report), typeof(__Report_EventProvider))]
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __Report_Event
    {
        
        event __Report_NewPageEventHandler NewPage;
        
        event __Report_PrintFooterEventHandler PrintFooter;
    }
    /// <summary>
    /// Parameterless with no return value, so a handler learns only that the event happened and
    /// cannot send anything back to the engine. ComVisible(false) keeps both delegates out of the
    /// COM view.
    /// </summary>
    [ComVisible(false)]
    public delegate void __Report_NewPageEventHandler();
    
    [ComVisible(false)]
    public delegate void __Report_PrintFooterEventHandler();
}
