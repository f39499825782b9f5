namespace NSPlugin.My
{
    /// <summary>The My.Application object of the former VB project (only Application is used).</summary>
    internal static class MyProject
    {
        static MyApplication moApplication;

        internal static MyApplication Application
        {
            get
            {
                if (moApplication == null)
                    moApplication = new MyApplication();
                return moApplication;
            }
        }
    }
}
