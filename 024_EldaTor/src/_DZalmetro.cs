/*
 * Declares a late-bound COM dispatch interface through which managed code drives a native
 * component. Each member is reached by IDispatch::Invoke with the DispId attached to it, not by
 * its slot in a vtable, so the order of members in the source has no effect on binding but each id
 * must match what the server exposes. Parameters typed object travel as VARIANTs, parameters and
 * results marked BStr as BSTR strings, and every int as a 32-bit integer, with no checking or
 * conversion on the managed side. The interface holds no managed state: anything a call sets up,
 * such as an opened device, window or file, lives in the COM object behind it, and the server
 * alone gives meaning to the returned ints and strings.
 */
namespace EldaTor
{

    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The Guid attribute gives the IID, so casting a runtime-callable wrapper to this type makes
    /// the runtime issue QueryInterface for that IID, and the cast throws InvalidCastException if
    /// the COM object does not answer it. InterfaceIsIDispatch routes every call through IDispatch,
    /// which is why the DispId values below, not member names or positions, decide which server
    /// member runs. FHidden keeps the interface out of type-library browsers and FDispatchable
    /// marks it as callable through IDispatch.
    /// </summary>
    [ComImport]
    [Guid("C2786323-2A56-11D3-8BF1-00001C307298")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DZalmetro
    {
        
        /// <summary>
        /// The result is a single-precision float, carrying about seven significant decimal digits.
        /// Comparing it with a double literal fails even when the values look equal: a returned
        /// 1.1f widens to 1.100000023841858, which is not equal to 1.1, so compare against a float
        /// literal or use a tolerance.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        float version();
        
        /// <summary>
        /// Both arguments are plain 32-bit ints with no range check here, so 0 or a negative number
        /// reaches the server unchanged, and only the returned int tells the caller how the call
        /// went. initializeRemoteConnection (id 204) takes the same Baudrate parameter along with
        /// an address string and two ports.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int initialize(int Portnumber, int Baudrate);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        int getruntime();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        int reset();
        
        /// <summary>
        /// The marshaller copies the returned BSTR into a managed string and then frees the native
        /// BSTR, so the caller owns an independent string. A null BSTR arrives as null rather than
        /// as an empty string, so check it before using its members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string gettele(int Mode);
        
        /// <summary>
        /// Data is packed into a VARIANT according to the runtime type of the object passed in. A
        /// string becomes VT_BSTR, a boxed int becomes VT_I4, a byte[] becomes a SAFEARRAY of bytes
        /// inside the VARIANT, and null becomes VT_EMPTY. The server receives that VARIANT type as
        /// it is, so passing a string where an array is expected compiles without complaint.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        int sendtelegram(int SerialNumber, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        int getstatus();
        
        /// <summary>
        /// Takes the same int SerialNumber parameter as sendtelegram, opendevice, closedevice,
        /// abortdevice, enabledevice, checkdeviceavailable, selectfromlist and selectfast. This
        /// interface keeps no table of numbers in use, so the server or the caller tracks which
        /// numbers are valid.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string getteleof(int SerialNumber);
        
        /// <summary>
        /// Five int parameters are mixed with three VARIANT parameters (Parity, Handshake,
        /// ReadWrite). The VARIANT slots accept any object, while the line settings must be ints.
        /// Arguments go to Invoke in the declared order, so swapping two of the int arguments
        /// compiles without any warning and reaches the server swapped.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        int openprinter(int SerialNumber, int Portnumber, int Baudrate, [MarshalAs(UnmanagedType.Struct)] object Parity, int NumberOfDataBits, int NumberOfStopBits, [MarshalAs(UnmanagedType.Struct)] object Handshake, [MarshalAs(UnmanagedType.Struct)] object ReadWrite);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        int opendevice(int SerialNumber, int InstructionType);
        
        /// <summary>
        /// Declared under a separate id from opendevice (12 versus 13), and nothing in this
        /// interface ties a close to an earlier open, so pairing the two calls correctly is the
        /// caller's job.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        int closedevice(int SerialNumber);
        
        /// <summary>
        /// Declared void, so this call reports no outcome even though it takes a repetition count
        /// and a VARIANT sequence. The count is a signed int and passes through as it is, including
        /// 0 or a negative value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        void repeatsequence(int NumberOfRepetitions, [MarshalAs(UnmanagedType.Struct)] object SequenceToBeRepeated);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        void rpoly(int Mode, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        /// <summary>
        /// Passes four ints in the order Xstart, Ystart, Xlength, Ylength. The dispatch call
        /// carries them by position, so callers must keep that order exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        void setwindow(int Xstart, int Ystart, int Xlength, int Ylength);
        
        /// <summary>
        /// Pairs by parameter shape with restorecursor (id 18): each takes a single int. No range
        /// is enforced here, so any int, inside or outside what the server accepts, is passed
        /// through unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        void storecursor(int location1to4);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        void restorecursor(int location1to4);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        void textdbl(int resizefactor);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        void settermstatus(int status);
        
        /// <summary>
        /// clrscr and CLS (id 182) both take no arguments and return nothing. They are separate
        /// dispatch ids, so each call is routed only to its own id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        void clrscr();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        void beeps(int durations);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so the caller gets no data from this call
        /// itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        void getkeybuf();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        void selectfont(int FontType);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        void tlocate(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        void scrolldown();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        void scrollup();
        
        /// <summary>
        /// Differs from scrolldown (id 26) only by taking an int Scrollvalue. scrollupn relates to
        /// scrollup the same way. Each of the four is a separate dispatch member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        void scrolldownn(int Scrollvalue);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(29)]
        void scrollupn(int Scrollvalue);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        void runmacro(int MacroNumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        void twait(int Timeinms);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        void resetxoff(int Portnumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        void cursoroff();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        void cursoron();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        void flushkeyboard();
        
        /// <summary>
        /// editstring takes a VARIANT EditableString in addition to the position and length that
        /// getstring (id 37) takes. Both are void, so neither returns the edited or entered text
        /// through its own result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(36)]
        void editstring(int Xposition, int Yposition, int Length, [MarshalAs(UnmanagedType.Struct)] object EditableString);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(37)]
        void getstring(int Xposition, int Yposition, int Length);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        void getstringmode();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        void graphiclocate(int Xposition, int Yposition);
        
        /// <summary>
        /// initkeyboard and initshiftkeyboard (id 44) have the same single-VARIANT signature but
        /// different ids, so keyboard data is applied only through the member actually called.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        void initkeyboard([MarshalAs(UnmanagedType.Struct)] object KeyboardData);
        
        /// <summary>
        /// Takes the rate as two ints, BaudLow and BaudHigh, while initialize and openprinter each
        /// take a single Baudrate int. This declaration does not show how the two halves combine,
        /// so callers must supply them in the split form the server expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        void comset(int PortNumber1to4, int Settings1, int Settings2, int BaudLow, int BaudHigh);
        
        /// <summary>
        /// Declared void, so any status read from the port does not come back through this call's
        /// result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(42)]
        void getcomstat(int Portnumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(43)]
        void comout(int Portnumber, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(44)]
        void initshiftkeyboard([MarshalAs(UnmanagedType.Struct)] object KeyboardData);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(45)]
        void inversoff();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(46)]
        void inverson();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(47)]
        void klock(int Mode);
        
        /// <summary>
        /// poly, polyd (id 49) and Poly16 (id 192) all take an int Color and a VARIANT Coordinates.
        /// The coordinate object is marshalled by its runtime type: an int[] becomes a SAFEARRAY of
        /// VT_I4, while a string becomes VT_BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(48)]
        void poly(int Color, [MarshalAs(UnmanagedType.Struct)] object Coordinates);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(49)]
        void polyd(int Color, [MarshalAs(UnmanagedType.Struct)] object Coordinates);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(50)]
        void enablecardreader(int Settings);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(51)]
        void restoredisplaystatus();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(52)]
        void savedisplaystatus();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(53)]
        void enablescanner(int Settings);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(54)]
        void partscroll(int Startposition, int NumberOfLines, int Move);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(55)]
        void toggleline(int LineNumber);
        
        /// <summary>
        /// pixelreset and pixelset (id 57) have the same signatures as Preset (id 185) and Pset (id
        /// 184), and pixelsetblock matches PsetBlock (id 188). Each is still invoked under its own
        /// id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(56)]
        void pixelreset(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(57)]
        void pixelset(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(58)]
        void pixelsetblock(int Xposition, int Yposition, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        /// <summary>
        /// This member and the rest of the group up to numberchksumerr (id 69) take no arguments
        /// and each returns a 32-bit int. Because no input is passed, every value they return comes
        /// from state held inside the COM object. A value above 2,147,483,647 cannot be carried by
        /// the return type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(59)]
        int numberteleprimcache();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(60)]
        int numberteleseccache();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(61)]
        int numbertelereceived();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(62)]
        int numbertelesent();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(63)]
        int numberpwonreceived();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(64)]
        int numbernak1();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(65)]
        int numbernak2();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(66)]
        int numbernak3();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(67)]
        int numbernak6();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(68)]
        int numberrepeattel();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(69)]
        int numberchksumerr();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(70)]
        void settextproperties(int Mode, int xb, int yb);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(71)]
        void transparentkeymode();
        
        /// <summary>
        /// PrinterHandle is an int, and PrinterUnsentData (id 200) takes a parameter of the same
        /// name and type. Data is a VARIANT, so any object type compiles here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(72)]
        int printprinter(int PrinterHandle, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(73)]
        int printerbuffer();
        
        /// <summary>
        /// gettelesnr, getteleinstr, gettelesubinstr, getrfhandle and the parsekb members each take
        /// one VARIANT named Telegram and return an int or a string that the server computes from
        /// it. Passing a managed string wraps it as VT_BSTR before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(74)]
        int gettelesnr([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(75)]
        int getteleinstr([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        /// <summary>
        /// Like closedevice, this takes only the SerialNumber and returns an int defined by the
        /// server. The managed side keeps nothing that would record an abort.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(76)]
        int abortdevice(int SerialNumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(77)]
        void printoem([MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(78)]
        int soundon(int Statusflag);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(79)]
        int setdebugmode(int Statusflag);
        
        /// <summary>
        /// Takes no arguments, so its result comes entirely from state kept inside the COM object.
        /// Calls made before it, on any member, can affect what it reports.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(80)]
        int getlasterror();
        
        /// <summary>
        /// Takes eight arguments, six of them VARIANTs. selectfast (id 82) takes the same first
        /// seven parameters but has no RestoreKeyboard, so a call cannot be moved between the two
        /// just by dropping or adding the last argument, and each is routed to its own id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(81)]
        int selectfromlist(int SerialNumber, [MarshalAs(UnmanagedType.Struct)] object Header, [MarshalAs(UnmanagedType.Struct)] object ListEntries, int LinesUsed, int UseEnterFlag, [MarshalAs(UnmanagedType.Struct)] object EnterlineString, [MarshalAs(UnmanagedType.Struct)] object KeyboardDefinition, [MarshalAs(UnmanagedType.Struct)] object RestoreKeyboard);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(82)]
        int selectfast(int SerialNumber, [MarshalAs(UnmanagedType.Struct)] object Header, [MarshalAs(UnmanagedType.Struct)] object ListEntries, int LinesUsed, int UseEnterFlag, [MarshalAs(UnmanagedType.Struct)] object EnterString, [MarshalAs(UnmanagedType.Struct)] object KeyboardDefinition);
        
        /// <summary>
        /// parsekbstring and parsekbstringn (id 84) share one signature, a VARIANT in and a BSTR
        /// out, but have separate ids.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(83)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string parsekbstring([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(84)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string parsekbstringn([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(85)]
        int parsekbmode([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(86)]
        int parsekbscancode([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(87)]
        int parsekbkeycode([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(88)]
        int enabledevice(int SerialNumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(89)]
        int gettelesubinstr([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(90)]
        int getrfhandle([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        /// <summary>
        /// Returns a fresh BSTR built by the server from the VARIANT input. printoem (id 77) and
        /// fprintoem (id 94) take text as VARIANTs as well, so output from this method can be
        /// passed to them as a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(91)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string convertoem([MarshalAs(UnmanagedType.Struct)] object Datainput);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(92)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string getprinterdata([MarshalAs(UnmanagedType.Struct)] object Telegram);
        
        /// <summary>
        /// Data comes first, then two ints. fprintoem has the same shape but names its second int
        /// LineDef, and nothing here relates the two members beyond their shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(93)]
        void fprint([MarshalAs(UnmanagedType.Struct)] object Data, int Line, int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(94)]
        void fprintoem([MarshalAs(UnmanagedType.Struct)] object Data, int LineDef, int Mode);
        
        /// <summary>
        /// The server builds the returned string from Data and a 32-bit LineLength. A length of 0
        /// or a negative number is passed through without any managed-side check.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(95)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string textformat([MarshalAs(UnmanagedType.Struct)] object Data, int LineLength);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(96)]
        int dhistory(int Mode);
        
        /// <summary>
        /// Timeout is a bare int with no unit in its type. The interface converts nothing, so the
        /// value is used exactly as the server interprets it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(97)]
        void devicetimeout(int Timeout);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(98)]
        void enablecardreadert(int SettingsTerminal, int Portnumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(99)]
        void omprint([MarshalAs(UnmanagedType.Struct)] object TextData);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        int checkdeviceavailable(int SerialNumber);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(101)]
        int hideinfodialog(int Mode1Hide0Show);
        
        /// <summary>
        /// Both argument and result are VARIANTs. The result arrives as a boxed managed value whose
        /// runtime type follows the VARIANT type the server returns: VT_I4 gives Int32, VT_BSTR
        /// gives string and VT_EMPTY gives null. Test its type before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(104)]
        [return : MarshalAs(UnmanagedType.Struct)]
        object getslchar([MarshalAs(UnmanagedType.Struct)] object value);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        void usetransparent(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        void enablepoweroff();
        
        /// <summary>
        /// resettouch and TouchReset (id 138) both take no arguments. Likewise, TouchEnable (id
        /// 127) and TouchDisable (id 166) form a parameterless pair, and Touchtextstop (id 110) and
        /// TouchStop (id 141) are parameterless too.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(107)]
        void resettouch();
        
        /// <summary>
        /// Takes nine arguments: six ints, then a VARIANT FileName, then two more ints. TouchRect
        /// (id 139) takes its corner coordinates X1, Y1, X2, Y2 right after Key, with Mode,
        /// MacroNumber and FileName after them, so the two argument lists do not line up position
        /// for position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(108)]
        void touchactivate(int Key, int Xstart, int Ystart, int xend, int yend, int Macrolink, [MarshalAs(UnmanagedType.Struct)] object FileName, int SpecialFunc, int Options);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(109)]
        void touchtextstart(int Key, int Macrolink, [MarshalAs(UnmanagedType.Struct)] object FileName, int SpecialFunc, int AutoStop, int Options);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(110)]
        void Touchtextstop();
        
        /// <summary>
        /// donextendedfontsettings and FontProp (id 142) both take three ints and nothing else,
        /// under separate ids.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(111)]
        void donextendedfontsettings(int Settings1, int Settings2, int settings3);
        
        /// <summary>
        /// The Don-prefixed list-file members (ids 112 to 114 and 120) match in parameter shape the
        /// Listfile and DlistfileOpen members (ids 143 to 145 and 148), except that ListfileShow
        /// takes two more arguments than DonDisplayList. Each has its own id, and nothing in this
        /// interface ties an open in one family to a close in the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        void DonOpenListFile([MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(113)]
        void DonCloseListFile();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        void DonDisplayList([MarshalAs(UnmanagedType.Struct)] object FileName, int Mode);
        
        /// <summary>
        /// DonFormatRamDisk and RamdiskFormat (id 146) both take no arguments, and DonFaxEnable and
        /// FaxEnable (id 147) both take one int. Each is a separate dispatch member.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(115)]
        void DonFormatRamDisk();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(116)]
        void DonGetDiskInfo();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(117)]
        void DonGetFileInfo([MarshalAs(UnmanagedType.Struct)] object FilehandleList);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(118)]
        void DonGetFileChecksum(int FileType);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(119)]
        void DonFaxEnable(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(120)]
        void DonOpenDynamicListFile([MarshalAs(UnmanagedType.Struct)] object FileName);
        
        /// <summary>
        /// TouchButtonShow and TouchButton (id 149) take similar data in different orders: here the
        /// Text VARIANT comes first and the FileName VARIANT sits between ints, while TouchButton
        /// starts with four ints and ends with two VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(121)]
        void TouchButtonShow([MarshalAs(UnmanagedType.Struct)] object Text, int Properties, int Key, int Macrolink, [MarshalAs(UnmanagedType.Struct)] object FileName, int SpecialFunc, int Options);
        
        /// <summary>
        /// DonKeyLink orders its arguments Scancode, MacroNumber, FileName, Options, while Keylink
        /// (id 150) uses Scancode, Mode, Macro, FileName. Both take three ints and a VARIANT, so
        /// moving a call from one to the other without reordering still compiles but hands the
        /// server different values in each slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(122)]
        void DonKeyLink(int Scancode, int MacroNumber, [MarshalAs(UnmanagedType.Struct)] object FileName, int Options);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(123)]
        void GraphicLocateRel(int DeltaX, int DeltaY);
        
        /// <summary>
        /// DonScreenPush and DonScreenPop are two members that each take an int Options, while
        /// ScreenPushpop (id 151) is a single member that takes an int Mode.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(124)]
        void DonScreenPush(int Options);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(125)]
        void DonScreenPop(int Options);
        
        /// <summary>
        /// DonMsgBox, MsgBoxd (id 152) and MsgBox (id 193) share the same int-plus-two-VARIANT
        /// signature, and DonMsgWindow and MsgWindow (id 153) share theirs. The compiler accepts
        /// any of them for the same arguments, so only the method name picks the id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(126)]
        void DonMsgBox(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header, [MarshalAs(UnmanagedType.Struct)] object Text);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(127)]
        void TouchEnable();
        
        /// <summary>
        /// DonNumericInputField and GetNumber (id 154) both take an int Mode and a VARIANT Header
        /// and return nothing. Any number entered therefore does not come back through either
        /// call's result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(128)]
        void DonNumericInputField(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(129)]
        void DonKeyLinkEna(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(130)]
        void DonMsgWindow(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(131)]
        void DonSystemSettings(int Properties);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(132)]
        void DonGetInfo(int Mode);
        
        /// <summary>
        /// The argument is a 32-bit int, so only values that fit in that range can be passed. The
        /// result is copied into a managed string as with the other BStr returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(133)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string PointerToString(int pointer);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(134)]
        void StringPassMode(int PassMode);
        
        /// <summary>
        /// DonFileOpen, DonFileWrite and DonFileKill have the same signatures as DiskIoFopen (id
        /// 171), DiskIoFwrite (id 172) and DiskIoFkill (id 169). Any open file lives in the COM
        /// object, so a write only makes sense after an open the server has accepted.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(135)]
        void DonFileOpen([MarshalAs(UnmanagedType.Struct)] object FileName, int Extension, int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(136)]
        void DonFileWrite([MarshalAs(UnmanagedType.Struct)] object DataToWrite);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(137)]
        void DonFileKill([MarshalAs(UnmanagedType.Struct)] object FileName, int Extension);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(138)]
        void TouchReset();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(139)]
        void TouchRect(int Key, int X1, int Y1, int X2, int Y2, int Mode, int MacroNumber, [MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(140)]
        void TouchStart(int Key, int Mode, int Macro, [MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(141)]
        void TouchStop();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(142)]
        void FontProp(int Mode1, int Mode2, int Mode3);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(143)]
        void ListfileOpen([MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(144)]
        void ListfileClose();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(145)]
        void ListfileShow([MarshalAs(UnmanagedType.Struct)] object FileName, int Mode, int ShowFlag, [MarshalAs(UnmanagedType.Struct)] object SubSelection);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(146)]
        void RamdiskFormat();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(147)]
        void FaxEnable(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(148)]
        void DlistfileOpen([MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(149)]
        void TouchButton(int Properties, int Key, int Mode, int Macro, [MarshalAs(UnmanagedType.Struct)] object Listfile, [MarshalAs(UnmanagedType.Struct)] object Caption);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(150)]
        void Keylink(int Scancode, int Mode, int Macro, [MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(151)]
        void ScreenPushpop(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(152)]
        void MsgBoxd(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header, [MarshalAs(UnmanagedType.Struct)] object Text);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(153)]
        void MsgWindow(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(154)]
        void GetNumber(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(155)]
        void KeylinkMode(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(156)]
        void SysMode(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(157)]
        void GetInfo(int Type);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(158)]
        void SelFontFile([MarshalAs(UnmanagedType.Struct)] object FileName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(159)]
        void InitToolbar([MarshalAs(UnmanagedType.Struct)] object StringsForToolbar);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(160)]
        void GetFax(int Size);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(161)]
        void DefWindow(int Typ, int XPos, int YPos, int Widht, int Height);
        
        /// <summary>
        /// SetListType and SetEntryType (id 163) take Typ, Min, Max and Default as plain ints.
        /// Nothing here checks that Min is at most Default and Default at most Max, so a call with
        /// Min 10, Max 5, Default 20 reaches the server unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(162)]
        void SetListType(int Typ, int Min, int Max, int Default);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(163)]
        void SetEntryType(int Typ, int Min, int Max, int Default);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(164)]
        void SetListPath([MarshalAs(UnmanagedType.Struct)] object ListFileNames);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(165)]
        void SetReturnPos();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(166)]
        void TouchDisable();
        
        /// <summary>
        /// The parameter named String is typed object, so it is marshalled as a VARIANT and may
        /// hold any object, not only text.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(167)]
        void SetDefaultString(int Typ, [MarshalAs(UnmanagedType.Struct)] object String);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(168)]
        void DiskIoFkillAll(int Extension);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(169)]
        void DiskIoFkill([MarshalAs(UnmanagedType.Struct)] object FileName, int Extension);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(170)]
        void DiskIoFdir();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(171)]
        void DiskIoFopen([MarshalAs(UnmanagedType.Struct)] object FileName, int Extension, int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(172)]
        void DiskIoFwrite([MarshalAs(UnmanagedType.Struct)] object DataToWrite);
        
        /// <summary>
        /// Declared void, so the bytes it reads are not returned through this call. DiskIoFreadAbs
        /// (id 175) is void as well and adds an int Address before the length.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(173)]
        void DiskIoFread(int ReadLength);
        
        /// <summary>
        /// Address is a signed 32-bit int, so offsets above 2,147,483,647 cannot be passed. The
        /// Data VARIANT follows the same runtime-type marshalling as the other object parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(174)]
        void DiskIoFwriteAbs(int Address, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(175)]
        void DiskIoFreadAbs(int Address, int ReadLength);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(176)]
        void DiskIoFstatus();
        
        /// <summary>
        /// Takes eight ints in a fixed order: Mode, X, Y, Radius, Width, Height, FillColor,
        /// FrameColor. The dispatch call is positional, so callers must keep that order.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(177)]
        void ExtGraphicsShape(int Mode, int X, int Y, int Radius, int Width, int Height, int FillColor, int FrameColor);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(178)]
        void ExtGraphicsShowIcon([MarshalAs(UnmanagedType.Struct)] object FileName, int IconNumber, int Key, int Mode, int Macro, [MarshalAs(UnmanagedType.Struct)] object LinkFileName);
        
        /// <summary>
        /// InitMenuCard, InitMenuCardPart1 and InitMenuCardPart2 (ids 179 to 181) share one
        /// single-VARIANT signature. The interface enforces no order among them, so any required
        /// calling sequence is up to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(179)]
        void InitMenuCard([MarshalAs(UnmanagedType.Struct)] object MenuCardDefinition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(180)]
        void InitMenuCardPart1([MarshalAs(UnmanagedType.Struct)] object MenuCardDefinition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(181)]
        void InitMenuCardPart2([MarshalAs(UnmanagedType.Struct)] object MenuCardDefinition);
        
        /// <summary>
        /// CLS, Locate, Lock, SetTextZoom, Sound, Delay and TermSpec (ids 182 to 191) have the same
        /// signatures as clrscr, tlocate, klock, textdbl, beeps, twait and settermstatus. They are
        /// separate dispatch ids, so each call goes only to the id named here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(182)]
        void CLS();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(183)]
        void Locate(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(184)]
        void Pset(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(185)]
        void Preset(int Xposition, int Yposition);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(186)]
        void Lock(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(187)]
        void SetTextZoom(int ResizeFaktor);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(188)]
        void PsetBlock(int Xposition, int Yposition, [MarshalAs(UnmanagedType.Struct)] object Data);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(189)]
        void Sound(int Duration);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(190)]
        void Delay(int DelayTime);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(191)]
        void TermSpec(int status);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(192)]
        void Poly16(int Color, [MarshalAs(UnmanagedType.Struct)] object Coordinates);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(193)]
        void MsgBox(int Mode, [MarshalAs(UnmanagedType.Struct)] object Header, [MarshalAs(UnmanagedType.Struct)] object Text);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(194)]
        void EnableSentEvent(int offonflag);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(195)]
        void Euro();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(196)]
        void Poff(int PowerOffMode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(197)]
        void Calculator();
        
        /// <summary>
        /// Takes eight ints passed by position and returns nothing, so a mistake in argument order
        /// is not reported back through this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(198)]
        void PoffPara(int Polltime1, int Pollcount1, int Polltime2, int Pollcount2, int Polltime3, int PolltimeWakeUp, int NumberOfRings, int LengthOfRing);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(199)]
        int GetCurrentTelegramLength();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(200)]
        int PrinterUnsentData(int PrinterHandle);
        
        /// <summary>
        /// SendSequence takes a VARIANT, so any object type compiles. SendSequenceHEX (id 203)
        /// takes a string marshalled straight to a BSTR, so only strings are accepted there, and a
        /// null string is sent as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(201)]
        void SendSequence([MarshalAs(UnmanagedType.Struct)] object seqData);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(202)]
        void GetHWConfig(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(203)]
        void SendSequenceHEX([MarshalAs(UnmanagedType.BStr)] string seqData);
        
        /// <summary>
        /// ipAddress is passed as a BSTR with no parsing on the managed side. The three ints go in
        /// the order ipPort, rs232Port, Baudrate, and each is passed through unchecked.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(204)]
        int initializeRemoteConnection([MarshalAs(UnmanagedType.BStr)] string ipAddress, int ipPort, int rs232Port, int Baudrate);
        
        /// <summary>
        /// Uses dispatch id -552, the standard id that OLE controls reserve for an About box
        /// method, instead of a number from the positive sequence used by the other members. The
        /// server must expose it under that exact id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
        
        /// <summary>
        /// Data is a managed string marshalled as a BSTR, while service and id are ints. Declared
        /// void, so the call reports no outcome.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(206)]
        void SendHermesData(int service, int id, [MarshalAs(UnmanagedType.BStr)] string Data);
        
        /// <summary>
        /// HermesText and GetHermesText (id 208) share one signature, a VARIANT in and a BSTR out.
        /// A null BSTR result arrives as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(207)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string HermesText([MarshalAs(UnmanagedType.Struct)] object textToConvert);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(208)]
        [return : MarshalAs(UnmanagedType.BStr)]
        string GetHermesText([MarshalAs(UnmanagedType.Struct)] object textToConvert);
        
        /// <summary>
        /// SetHermesStartSessionMode and SetHermesPort (id 210) each take a single int and return
        /// nothing, so the interface does not confirm that the new value took effect.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(209)]
        void SetHermesStartSessionMode(int Mode);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(210)]
        void SetHermesPort(int port);
    }
}
