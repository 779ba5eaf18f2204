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
        
        TOUCH_TYPE_DOWN = 3,
        
        TOUCH_TYPE_LONG = 5,
    }
}
