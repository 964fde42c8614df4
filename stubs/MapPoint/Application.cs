// Stand-in of the MapPoint host program (a map application reached through COM): a plain in-process application
// with its map window. Visual Basic's CreateObject("MapPoint.Application") finds Application by its ProgId.
namespace MapPoint
{
    using System;
    using System.Runtime.InteropServices;

    public delegate void BeforeSaveEventHandler(bool SaveAsUI, ref bool Cancel);

    public delegate void BeforeCloseEventHandler(ref bool Cancel);

    /// <summary>One running host: a new one opens with a blank active map.</summary>
    [ProgId("MapPoint.Application")]
    public class Application
    {
        public Application()
        {
            ActiveMap = new Map(this);
        }

        internal Application(Map map)
        {
            ActiveMap = map;
        }

#pragma warning disable CS0067 // the stand-in saves no maps
        public event BeforeSaveEventHandler BeforeSave;
#pragma warning restore CS0067

        /// <summary>Raised by Quit; a handler that sets Cancel keeps the host running.</summary>
        public event BeforeCloseEventHandler BeforeClose;

        public Map ActiveMap { get; private set; }

        public bool Visible { get; set; }

        public bool UserControl { get; set; }

        public string Caption { get; set; }

        /// <summary>Opens a blank map and makes it the active one (the stand-in has no templates to start from).</summary>
        public Map NewMap(string Template)
        {
            ActiveMap = new Map(this);
            return ActiveMap;
        }

        public void Quit()
        {
            bool cancel = false;
            BeforeClose?.Invoke(ref cancel);
            if (!cancel)
            {
                Visible = false;
            }
        }
    }

    public class ApplicationClass : Application
    {
    }
}
