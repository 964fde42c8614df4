// Stand-in of MapManager.exe, the map-making program that SyveRix starts from its map tools: a plain window that
// says what it stands for. It makes no maps.
namespace MapManager
{
    using System.Windows.Forms;

    internal static class Program
    {
        private static void Main()
        {
            Form window = new Form { Text = "MapManager" };
            window.Controls.Add(new Label
            {
                Dock = DockStyle.Fill,
                Text = "Stand-in of the map-making program MapManager.exe. It makes no maps."
            });
            Application.Run(window);
        }
    }
}
