namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    // Collection events, reports and alarms (S6F11, S5F1)

    public class DshCE : DshBase
    {
    }

    public class DshReport : DshBase
    {
    }

    public class DshCeContent : DshBase
    {
    }

    public class DshRpContent : DshBase
    {
    }

    public class DshAlarm : DshBase
    {
    }

    public class DshS6F11Send : DshBase
    {
    }

    public class DshS5F1Send : DshBase
    {
    }
}
