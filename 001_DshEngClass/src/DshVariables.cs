namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Variable windows, traces and limits (EC, SV, DV, V, S2F23, S6F1, S2F45)

    public class DshEC : DshBase
    {
    }

    public class DshSV : DshBase
    {
    }

    public class DshDV : DshBase
    {
    }

    public class DshV : DshBase
    {
    }

    public class DshV_Value : DshBase
    {
    }

    public class DshTrace : DshBase
    {
    }

    public class DshTraceData : DshBase
    {
    }

    public class DshLimit : DshBase
    {
    }

    public class DshLimitList : DshBase
    {
    }

    public class DshLimitRspList : DshBase
    {
    }

    public class DshS2F24Response : DshBase
    {
    }
}
