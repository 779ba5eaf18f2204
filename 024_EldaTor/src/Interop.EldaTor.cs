/*
 * Declares managed views of two creatable COM classes, their IDispatch interfaces and the enums
 * their calls use. FaxDataClass and ListClosedDataClass hold no managed code: the runtime routes
 * each extern method to the COM object. Each class method's DispId must equal the one on the
 * matching method of IFAXData or IListClosedData. Values cross the boundary as VARIANTs (object
 * marked Struct), BSTR strings or plain integers for enums. The closing-reason enums give the
 * integer codes that list, message box and numpad results are compared against.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


namespace EldaTor
{
	/// <summary>
	/// ComImport with FCanCreate lets new FaxDataClass() create the COM object registered under
	/// this class's Guid. ClassInterfaceType.None means no class interface is generated, so calls
	/// go through the interfaces the class lists.
	/// </summary>
	[ComImport, Guid("88FFDB1B-A11E-4F2B-AB9D-9B23BB8B3FD9"), ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class FaxDataClass : IFAXData, FaxData
	{
		/// <summary>
		/// Both arguments are VARIANTs passed by reference, so the COM side can write back into
		/// each one. Callers read the coordinates from XCoords and YCoords after the call, not from
		/// a return value.
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void GetFAXCoordinates([MarshalAs(UnmanagedType.Struct)] ref object XCoords, [MarshalAs(UnmanagedType.Struct)] ref object YCoords);
		/// <summary>
		/// The result is marshalled from a BSTR into a managed string.
		/// </summary>
		[DispId(2)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern string GetEpsonTMT88DataStrobe();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object GetFAXCoordinatesX();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object GetFAXCoordinatesY();
		/// <summary>
		/// Returns a VARIANT as object whose runtime type is set by the COM side, so check that
		/// type before casting.
		/// </summary>
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern object GetEpsonTMT88DataStrobeArray();
	}
	/// <summary>
	/// Values are not in declaration order: success is 128 while timeout is 0 and abort is 1. A
	/// test such as state != 0 therefore lumps abort together with success, so compare against the
	/// named members.
	/// </summary>
	[Guid("273CF402-56B3-490C-B697-B63DBA956A3A")]
	public enum ORDER_CARD_READ_STATES
	{
		ORDER_CARD_READ_STATE_SUCCESS = 128,
		ORDER_CARD_READ_STATE_TIMEOUT = 0,
		ORDER_CARD_READ_STATE_ABORTED = 1
	}

	[Guid("BACFACBD-C75F-4894-AD58-00F48BF4C2C8")]
	public enum DEVICE_TYPES
	{
		DEVICE_TYPE_LEO = 0,
		DEVICE_TYPE_DON = 1
	}

	[Guid("470E3A4F-FB87-4D1B-A253-A51C37F99208")]
	public enum HERMES_DISPLAY_TYPES
	{
		HERMES_DISPLAY_SOLO = 0,
		HERMES_DISPLAY_SOLT = 1
	}

	/// <summary>
	/// Several names share one value. A switch can use only one name per value, since a second case
	/// label with an alias of the same value does not compile. ToString on 255 returns one of its
	/// many names, with no fixed choice.
	/// </summary>
	[Guid("DBA4400F-BB34-47BA-B514-51E6907F636E")]
	public enum LIST_CLOSING_REASONS
	{
		/// <summary>
		/// Every alias below equals one of these six base values, two of them negative.
		/// </summary>
		LIST_CLOSING_REASON_UNKNOWN = -2,
		LIST_CLOSING_REASON_NOT_CLOSED_YET = -1,
		LIST_CLOSING_REASON_BUTTON_OK = 1,
		LIST_CLOSING_REASON_MENU_CARD_PRESSED = 2,
		LIST_CLOSING_REASON_ITEM_SELECTED = 4,
		LIST_CLOSING_REASON_BUTTON_X = 255,

		// The names the callers use for these reasons
		LIST_CLOSING_REASON_OK = LIST_CLOSING_REASON_BUTTON_OK,
		LIST_CLOSING_REASON_ITEM_TOUCHED = LIST_CLOSING_REASON_ITEM_SELECTED,
		LIST_CLOSING_REASON_NONE_TOUCHED = LIST_CLOSING_REASON_BUTTON_X,
		/// <summary>
		/// This is the only alias of the not-closed-yet value -1.
		/// </summary>
		LIST_CR_NONE = LIST_CLOSING_REASON_NOT_CLOSED_YET,
		LIST_CR_USER = LIST_CLOSING_REASON_ITEM_SELECTED,
		LIST_CR_PROGRAMMABLE_KEY = LIST_CLOSING_REASON_MENU_CARD_PRESSED,
		LIST_CR_CANCEL = LIST_CLOSING_REASON_BUTTON_X,
		LIST_CLOSE_BY_USER = LIST_CLOSING_REASON_ITEM_SELECTED,
		LIST_CLOSE_BY_FLUSH_KEYBOARD_BUFFER = LIST_CLOSING_REASON_UNKNOWN,
		LCR_USER_OPERATION = LIST_CLOSING_REASON_ITEM_SELECTED,
		LCR_USER_CANCELLATION = LIST_CLOSING_REASON_BUTTON_X,
		LCR_KEY = LIST_CLOSING_REASON_MENU_CARD_PRESSED,
		LCR_OVERFLOW = LIST_CLOSING_REASON_UNKNOWN,
		LIST_CLOSED_ENTER = LIST_CLOSING_REASON_BUTTON_OK,
		LIST_CLOSED_CLEAR = LIST_CLOSING_REASON_BUTTON_X,
		LIST_CLOSED_BY_END = LIST_CLOSING_REASON_ITEM_SELECTED,
		LIST_CLOSED_BY_FUNCTION_1 = LIST_CLOSING_REASON_BUTTON_OK,
		LIST_CLOSED_BY_FUNCTION_2 = LIST_CLOSING_REASON_MENU_CARD_PRESSED,
		LIST_CLOSED_BY_DOWN = LIST_CLOSING_REASON_BUTTON_X,
		LIST_USER_ACTION = LIST_CLOSING_REASON_ITEM_SELECTED,
		USER_LIST_ABORT = LIST_CLOSING_REASON_BUTTON_X,
		IT_CONTROLLO = LIST_CLOSING_REASON_ITEM_SELECTED,
		IT_CANCEL = LIST_CLOSING_REASON_BUTTON_X,
		CLR_ESC = LIST_CLOSING_REASON_BUTTON_X,
		EXIT = LIST_CLOSING_REASON_BUTTON_X,
		PROCEDURE_ERROR = LIST_CLOSING_REASON_UNKNOWN,
		_LCRF1 = LIST_CLOSING_REASON_ITEM_SELECTED,
		_LCROK = LIST_CLOSING_REASON_BUTTON_OK,
		_LCRF5 = LIST_CLOSING_REASON_MENU_CARD_PRESSED,
		_LCRERR = LIST_CLOSING_REASON_UNKNOWN,
		_LCRABORT = LIST_CLOSING_REASON_BUTTON_X,
		GS_Gesture = LIST_CLOSING_REASON_ITEM_SELECTED,
		GS_GestureTerminator = LIST_CLOSING_REASON_MENU_CARD_PRESSED,
		GS_GestureTerminatorNoAdd = LIST_CLOSING_REASON_BUTTON_X,
		ELB_CloseWithEnter = LIST_CLOSING_REASON_BUTTON_OK,
		ELB_CloseWithError = LIST_CLOSING_REASON_UNKNOWN
	}

	/// <summary>
	/// Only the first member gets a value and the rest count up from it, giving YES=1, NO=2, OK=3,
	/// CANCLE=4.
	/// </summary>
	[Guid("9005CBB7-EF78-4455-885B-CBAFE8681886")]
	public enum MSG_BOX_CLOSING_REASONS
	{
		MSG_BOX_CLOSING_REASON_BUTTON_YES = 1,
		MSG_BOX_CLOSING_REASON_BUTTON_NO,
		MSG_BOX_CLOSING_REASON_BUTTON_OK,
		MSG_BOX_CLOSING_REASON_BUTTON_CANCLE
	}

	/// <summary>
	/// Counting up from 3 gives OK=3, CANCLE=4, X=5. The numbers 3 and 4 overlap with
	/// MSG_BOX_CLOSING_REASONS, so an int must be cast to the enum it came from.
	/// </summary>
	[Guid("301A16DE-FBCD-426A-8C0C-1DC656A7152D")]
	public enum NUMPAD_CLOSING_REASONS
	{
		NUMPAD_CLOSING_REASON_BUTTON_OK = 3,
		NUMPAD_CLOSING_REASON_BUTTON_CANCLE,
		NUMPAD_CLOSING_REASON_BUTTON_X
	}

	/// <summary>
	/// InterfaceIsIDispatch makes every call go through IDispatch::Invoke by DispId. The order of
	/// these methods does not decide how they are called, but each DispId must match the COM
	/// object's.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("4E0D4EE8-FE7F-4625-833C-19E081CAEF7D")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IFAXData
	{
		[DispId(1)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void GetFAXCoordinates([MarshalAs(UnmanagedType.Struct)] ref object XCoords, [MarshalAs(UnmanagedType.Struct)] ref object YCoords);
		[DispId(2)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		string GetEpsonTMT88DataStrobe();
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object GetFAXCoordinatesX();
		[return: MarshalAs(UnmanagedType.Struct)]
		[DispId(4)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object GetFAXCoordinatesY();
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object GetEpsonTMT88DataStrobeArray();
	}

	[ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("6620739A-5B24-442E-A6CF-2975A3DAD5DA")]
	public interface IListClosedData
	{
		/// <summary>
		/// Each get_ method is an ordinary call with an int Index argument. The VARIANT it returns
		/// is filled by the COM object, so check its runtime type before casting.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Struct)]
		[DispId(5)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object get_SelectedListItems(int Index);
		[return: MarshalAs(UnmanagedType.Struct)]
		[DispId(6)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object get_SelectedListItemMultipliers(int Index);
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object get_SelectedListItemData(int Index);
		[DispId(8)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		object get_SelectedListItemButtonNr(int Index);
		/// <summary>
		/// C# does not limit an enum to its named members, so use Enum.IsDefined to check a
		/// returned reason before relying on its name.
		/// </summary>
		[DispId(9)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		LIST_CLOSING_REASONS get_ListClosingReason(int Index);
	}
	/// <summary>
	/// Works like FaxDataClass: new creates the COM object under this Guid, and each extern member
	/// forwards to it by the DispId matching IListClosedData.
	/// </summary>
	[ComImport, Guid("CF70C9D6-50F3-41BD-87D7-E5A8EEA42624"), ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class ListClosedDataClass : IListClosedData, ListClosedData
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object get_SelectedListItems(int Index);
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(6)]
		public virtual extern object get_SelectedListItemMultipliers(int Index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object get_SelectedListItemData(int Index);
		[DispId(8)]
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern object get_SelectedListItemButtonNr(int Index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(9)]
		public virtual extern LIST_CLOSING_REASONS get_ListClosingReason(int Index);
	}
}
