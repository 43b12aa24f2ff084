namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Carriers, substrates and ports (S3)

    public class DshCar : DshBase
    {
    }

    public class DshCarSlot : DshBase
    {
    }

    public class DshSubst : DshBase
    {
    }

    public class DshCarAction : DshBase
    {
    }

    public class DshCarActionPara : DshBase
    {
    }

    public class DshCarActionRsp : DshBase
    {
    }

    public class DshPortAction : DshBase
    {
    }

    public class DshPortGroupAction : DshBase
    {
    }

    public class DshPortAccess : DshBase
    {
    }

    public class DshPortActionRsp : DshBase
    {
    }

    public class DshPortAccessRsp : DshBase
    {
    }

    public class DshS3F18Response : DshBase
    {
    }

    public class DshS3F24Response : DshBase
    {
    }

    public class DshS3F26Response : DshBase
    {
    }

    public class DshS3F28Response : DshBase
    {
    }
}
