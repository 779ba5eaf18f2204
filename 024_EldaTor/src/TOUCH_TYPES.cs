/*
 * Gives each touch kind an integer code; several aliases share one code, so any two names with the
 * same value compare equal.
 */
namespace EldaTor
{
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("4D0AAE2F-C8D5-48CA-A9A2-635432BF6E00")]
    public enum TOUCH_TYPES
    {
        TOUCH_TYPE_NORMAL = 0,
        
        TOUCH_TYPE_RIGHT = 1,
        
        TOUCH_TYPE_LEFT = 2,
        
        TOUCH_TYPE_UP = 4,
        
        /// <summary>
        /// DOWN is 3 and UP is 4, so the codes do not follow declaration order.
        /// </summary>
        TOUCH_TYPE_DOWN = 3,
        
        TOUCH_TYPE_LONG = 5,

        // The names the callers use for these types, and the touch areas' own types
        TOUCH_TYPE_RELEASED = TOUCH_TYPE_NORMAL,
        /// <summary>
        /// Because aliases share values, ToString on such a value may return either name.
        /// </summary>
        SINGLE = TOUCH_TYPE_NORMAL,
        LONG = TOUCH_TYPE_LONG,
        PLUS = TOUCH_TYPE_RIGHT,
        MINUS = TOUCH_TYPE_LEFT,
        PRINTER = TOUCH_TYPE_DOWN,
        TOUCH_LEFT = TOUCH_TYPE_LEFT,
        TOUCH_LEFTRIGHTDOWN = 6,
        /// <summary>
        /// Set to -1, so it differs from zero, the default value.
        /// </summary>
        TOUCH_NON_VALID = -1,
        TT_GRAPHIC_KEY = 16,
        TT_GRAPHIC_GESTURE = 17,
        TT_NUMERIC_KEYBOARD = 18,
        TT_SCROLL_KEYBOARD = 19,
    }
}
