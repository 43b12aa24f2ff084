namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Control jobs and process jobs (S14, S16)

    public class DshCj : DshBase
    {
    }

    public class DshCjCmd : DshBase
    {
    }

    public class DshPrj : DshBase
    {
    }

    public class DshPrjCmd : DshBase
    {
    }

    public class DshMultiPrj : DshBase
    {
    }

    public class DshPrjIdList : DshBase
    {
    }

    public class DshPrjStateList : DshBase
    {
    }

    public class DshProcControlSpec : DshBase
    {
    }

    public class DshMaterialOutSpec : DshBase
    {
    }

    public class DshMaterialOutStatus : DshBase
    {
    }

    public class DshPauseEvent : DshBase
    {
    }

    public class DshStatusPara : DshBase
    {
    }

    public class DshTextList : DshBase
    {
    }

    public class DshS14Rsp : DshBase
    {
    }

    public class DshS14F10Response : DshBase
    {
    }

    public class DshS14F12Response : DshBase
    {
    }

    public class DshS16Rsp : DshBase
    {
    }

    public class DshS16MultiPrjRsp : DshBase
    {
    }

    public class DshS16F27Rsp : DshBase
    {
    }

    public class DshS16F6Response : DshBase
    {
    }

    public class DshS16F12Response : DshBase
    {
    }

    public class DshS16F16Response : DshBase
    {
    }

    public class DshS16F18Response : DshBase
    {
    }

    public class DshS16F28Response : DshBase
    {
    }
}
