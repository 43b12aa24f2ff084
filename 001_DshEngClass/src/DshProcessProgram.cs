namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Process programs, formatted process programs and recipes (S7, S15)

    public class DshPP : DshBase
    {
    }

    public class DshPPI : DshBase
    {
    }

    public class DshPVSList : DshBase
    {
    }

    public class DshFPP : DshBase
    {
    }

    public class DshStrList : DshBase
    {
    }

    public class DshRecipe : DshBase
    {
    }

    public class DshRecipeNameAction : DshBase
    {
    }

    public class DshRecipeRename : DshBase
    {
    }

    public class DshRecipeRetrieve : DshBase
    {
    }

    public class DshRcpS15F18Rsp : DshBase
    {
    }

    public class DshS15Rsp : DshBase
    {
    }

    public class DshS7F1Send : DshBase
    {
    }

    public class DshS7F3Send : DshBase
    {
    }

    public class DshS7F5Send : DshBase
    {
    }

    public class DshS7F23Send : DshBase
    {
    }

    public class DshS7F25Send : DshBase
    {
    }

    public class DshS7F27Send : DshBase
    {
    }

    public class DshS7F29Send : DshBase
    {
    }

    public class DshS7F2Response : DshBase
    {
    }

    public class DshS7F4Response : DshBase
    {
    }

    public class DshS7F24Response : DshBase
    {
    }

    public class DshS15F3Send : DshBase
    {
    }

    public class DshS15F5Send : DshBase
    {
    }

    public class DshS15F7Send : DshBase
    {
    }

    public class DshS15F9Send : DshBase
    {
    }

    public class DshS15F13Send : DshBase
    {
    }

    public class DshS15F17Send : DshBase
    {
    }

    public class DshS15F4Response : DshBase
    {
    }

    public class DshS15F6Response : DshBase
    {
    }

    public class DshS15F14Response : DshBase
    {
    }

    public class DshS15F18Response : DshBase
    {
    }
}
