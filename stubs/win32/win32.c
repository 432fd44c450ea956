/*
 * stubs/win32: Windows DLL の代わり（Linux / Mono 用の小さな C ライブラリ libwin32.so）。
 * 各 exe の .config の <dllmap> で user32 / winmm をこのライブラリに向ける。
 * 呼び出し側が使う関数だけを持ち、Windows の機能が無いこの環境での結果を返す。
 *   005 prjSPJrConfig : user32 GetSystemMenu, RemoveMenu（frm_00_Password のコンストラクタ）
 *   006 main          : user32 SystemParametersInfo（MC/Ctr.vb）,
 *                       winmm PlaySound / PlaySoundA（frm_05_Map.vb, frm_21_Rental.vb）, mciSendStringA（frm_21_Rental.vb）
 */
#include <stdio.h>
#include <string.h>

#define MCIERR_DEVICE_NOT_INSTALLED 306

/* システムメニューはウィンドウに無い（Mono の X11 ウィンドウ）ので NULL を返す */
void *GetSystemMenu(void *hWnd, int bRevert)
{
	(void)hWnd; (void)bRevert;
	return NULL;
}

/* メニューが無いので項目は削除できない：FALSE */
int RemoveMenu(void *hMenu, int nPosition, int wFlags)
{
	(void)hMenu; (void)nPosition; (void)wFlags;
	return 0;
}

/* SPI_SETBEEP などのシステム設定はここには無いので変えられない：FALSE（呼び出し側は結果を見ない） */
int SystemParametersInfo(unsigned int uAction, unsigned int uParam, const char *lpvParam, unsigned int fuWinIni)
{
	(void)uAction; (void)uParam; (void)lpvParam; (void)fuWinIni;
	return 0;
}
int SystemParametersInfoA(unsigned int uAction, unsigned int uParam, const char *lpvParam, unsigned int fuWinIni)
{
	return SystemParametersInfo(uAction, uParam, lpvParam, fuWinIni);
}

/* 音声出力は無い。ファイルが読めれば TRUE（鳴らしたのと同じ扱い）、読めなければ FALSE。パスの \ は / として開く */
int PlaySoundA(const char *pszSound, int hModule, int dwFlags)
{
	char path[4096];
	FILE *fp;
	size_t i;
	(void)hModule; (void)dwFlags;
	if (pszSound == NULL || strlen(pszSound) >= sizeof(path))
		return 0;
	for (i = 0; pszSound[i] != '\0'; i++)
		path[i] = (pszSound[i] == '\\') ? '/' : pszSound[i];
	path[i] = '\0';
	fp = fopen(path, "rb");
	if (fp == NULL)
		return 0;
	fclose(fp);
	return 1;
}
int PlaySound(const char *pszSound, int hModule, int dwFlags)
{
	return PlaySoundA(pszSound, hModule, dwFlags);
}

/* MCI デバイスは無い：戻り文字列を空にしてエラーを返す */
int mciSendStringA(const char *lpstrCommand, char *lpstrReturnString, int uReturnLength, int hwndCallback)
{
	(void)lpstrCommand; (void)hwndCallback;
	if (lpstrReturnString != NULL && uReturnLength > 0)
		lpstrReturnString[0] = '\0';
	return MCIERR_DEVICE_NOT_INSTALLED;
}
