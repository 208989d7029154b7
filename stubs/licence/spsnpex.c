/* Stand-in for the licence libraries SPSNPEX_x32 / SPSNPEX_x64 (FNA_*, FNB_*), which can't be had
 * here. It always refuses: every check returns FALSE, and no key is made or accepted. */
int FNA_x32(const char *a1, const char *b1) { (void)a1; (void)b1; return 0; }
int FNB_x32(const char *a1) { (void)a1; return 0; }
int FNA_x64(const char *a1, const char *b1) { (void)a1; (void)b1; return 0; }
int FNB_x64(const char *a1) { (void)a1; return 0; }
