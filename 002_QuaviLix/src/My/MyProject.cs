namespace QuaviLix.My
{
    /// <summary>What the Visual Basic compiler supplies as My: the application and the forms' default instances.</summary>
    internal static class MyProject
    {
        internal static MyApplication Application { get; } = new MyApplication();

        internal static class Forms
        {
            private static global::QuaviLix.frmInstall _frmInstall;

            internal static global::QuaviLix.frmInstall frmInstall
            {
                get
                {
                    if (_frmInstall == null || _frmInstall.IsDisposed)
                    {
                        _frmInstall = new global::QuaviLix.frmInstall();
                    }
                    return _frmInstall;
                }
            }
        }
    }
}
