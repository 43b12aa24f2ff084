namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Terminal messages, remote commands and spooling (S10, S2F41, S2F49, S2F43)

    public class DshTermMsg : DshBase
    {
    }

    public class DshTermMultiMsg : DshBase
    {
    }

    public class DshS10F1Send : DshBase
    {
    }

    public class DshS10F4Response : DshBase
    {
    }

    public class DshS10F6Response : DshBase
    {
    }

    public class DshRCmd : DshBase
    {
    }

    public class DshRCmdRsp : DshBase
    {
    }

    public class DshERCmd : DshBase
    {
    }

    public class DshObjPara : DshBase
    {
    }

    public class DshS2F42Response : DshBase
    {
    }

    public class DshS2F50Response : DshBase
    {
    }

    public class DshSpool : DshBase
    {
    }

    public class DshSpoolList : DshBase
    {
    }

    public class DshSpoolUnit : DshBase
    {
    }

    public class DshSpoolRsp : DshBase
    {
    }

    public class DshSpoolRspUnit : DshBase
    {
    }

    public class DshS2F44Response : DshBase
    {
    }
}
