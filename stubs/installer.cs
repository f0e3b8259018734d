// Stand-in for the WinEx32 installer that the download site serves: a managed program that ends
// at once, so that the program's wait for the installer to exit can be run here.
static class Installer
{
    static void Main() { }
}
