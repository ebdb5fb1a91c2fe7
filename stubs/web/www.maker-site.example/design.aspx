<html><head><meta charset="utf-8"><title>清词丽句</title></head><body><p>清词丽句：词语搜索、英语查询、多媒体场景与词语游戏。</p><p><a href="telvivik/telvivik_help.htm">帮助</a></p></body></html>
