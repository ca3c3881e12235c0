''' <summary>
''' Holds the program's shared state: integer constants, preallocated value-type arrays, ArrayList
''' collections, unsized arrays, scalar flags, and the structure types they all use. Because a VB
''' Module's members are shared and visible project-wide without qualification, any code can read or
''' overwrite these fields, and nothing here sets an order for doing so. Fixed-bound arrays and the
''' As New ArrayLists exist once the module initializes. Arrays declared with empty parentheses stay
''' Nothing until some code ReDims them. No structure has methods or validation, so every range or
''' consistency rule lives in the code that fills these fields.
''' </summary>
Module Module1

    ''' <summary>
    ''' Const values are substituted at compile time wherever they are used and cannot be reassigned
    ''' at run time.
    ''' </summary>
    Public Const mjinsi As Integer = 100
    Public Const bjinsi As Integer = 200
    Public Const xianzhi As Integer = 500
    ''' <summary>
    ''' Plain Integers that start at 0 until a caller assigns them; nothing in this module ties them
    ''' to the bounds of ypcpin.
    ''' </summary>
    Public ypcpinX As Integer
    Public ypcpinY As Integer
    Public ypcpinY1 As Integer
    Public ypcpinyuX As Integer
    Public ypcpinyuY As Integer
    Public ypcpinyuY1 As Integer
    ''' <summary>
    ''' VB bounds are inclusive upper indices, so ypcpin holds 1001 by 6001 = 6,007,001 zeroed ypbl
    ''' values, all allocated up front; ypcpincun has the same shape, so an element-by-element copy
    ''' between the two stays in range.
    ''' </summary>
    Public ypcpin(1000, 6000) As ypbl
    ''' <summary>
    ''' kaishiypyliao is 1001 by 101 while kaishiypyliaocun is 1501 by 17, so an index valid in one
    ''' is not necessarily valid in the other.
    ''' </summary>
    Public kaishiypyliao(1000, 100) As ypyuliao
    Public ypcpincun(1000, 6000) As ypbl
    Public kaishiypyliaocun(1500, 16) As ypyuliao
    ''' <summary>
    ''' Each of these has bounds (1, 1), so only indices 0 and 1 are legal in each dimension, giving
    ''' four elements.
    ''' </summary>
    Public cpinyong(1, 1) As chanpingyong
    Public cuncpinyong(1, 1) As chanpingyong
    Public ypcpincunzai(1, 1) As ypbl
    ''' <summary>
    ''' Two rows of 511 entries each, with indices 0 to 510.
    ''' </summary>
    Public yptiao(1, 510) As ypbltiao
    Public yptiaocun(1, 510) As ypbltiao
    ''' <summary>
    ''' Each of the four arrays has 5009 elements, indexed 0 to 5008.
    ''' </summary>
    Public yipaiend(5008) As ypbl
    Public yipaiend1(5008) As ypbl
    Public yipaiend2(5008) As ypbl
    Public yipaiend3(5008) As ypbl
    ''' <summary>
    ''' Each list is created non-null when the module initializes; ArrayList stores Object, so
    ''' structures added here are boxed, and a value read back and cast is a copy, so editing it
    ''' leaves the stored item unchanged.
    ''' </summary>
    Public yuanshicpdazong As New ArrayList '原始产品大总
    Public yuanshiypdazong As New ArrayList '原始样品大总
    Public yuanshiyldazong As New ArrayList '原始原料大总
    Public cpdazong As New ArrayList '产品大总
    Public cpdazongzhen As New ArrayList '产品真
    Public ypdazong As New ArrayList '样品大总
    Public yldazong As New ArrayList '原料大总
    Public zhongleizong As New ArrayList '种类总
    Public ypcpinzong As New ArrayList '优化结果总
    Public ypcpinzongyu As New ArrayList '优化每件商品的余总
    Public ypcpinzongyouhua As New ArrayList
    Public ypcpinzongkouchu As New ArrayList '每件商品扣除最后优化的余
    Public ypcpinzongyuliao As New ArrayList '每件商品给原料的总
    Public gongsixinxi As String 'A进去口产品,F进去非口产品(围压口除外,围压口已单独输入)


    ''' <summary>
    ''' Empty parentheses leave these arrays as Nothing, so indexing them or reading Length before a
    ''' ReDim throws NullReferenceException; ReDim without Preserve discards earlier contents.
    ''' </summary>
    Public cdcpin() As chanping '第一次长排列产品
    Public cxcpin() As chanping '第一次宽排列产品
    Public kdcpin() As chanping '开始宽排列产品
    Public kxcpin() As chanping '开始长排列产品
    Public mdcpin() As chanping
    Public mdcpinyong() As chanping
    Public mdcpincun() As chanping
    ''' <summary>
    ''' The first three arrays share the element type jieguozuihou1, while jiguozuihou uses the
    ''' wider jieguozuihou layout.
    ''' </summary>
    Public jiguozuihou11() As jieguozuihou1
    Public jiguozuihou1() As jieguozuihou1
    Public jiguozuihou2() As jieguozuihou1
    Public jiguozuihou() As jieguozuihou

    ''' <summary>
    ''' Integer flags default to 0, so code testing them sees 0 until something assigns a value.
    ''' </summary>
    Public xingcaidaoyuliaoflag As Integer
    Public bolidaoyuliaoflag As Integer
    Public paiwanchenpinjihao As Integer
    Public yuliaojiarflag As Integer

    ''' <summary>
    ''' String fields default to Nothing rather than an empty string.
    ''' </summary>
    Public zhuceflag As String '注册标志
    Public zhuceflag1 As String '注册标志
    Public lujing As String '文件路径
    Public lujingyuanshi As String '原始文件路径
    Public cpin() As chanping '纸张是产品
    Public linshicpin() As chanping
    Public linshicpin1() As chanping
    Public linshicpin2() As chanping
    Public linshicpin3() As chanping
    Public cpinzuihou3() As chanping
    Public cpinzhen() As chanping '纸张的产品
    Public cpinhenzhen() As chanping '纸张的产品的方向相反
    Public cuncpinzhen() As chanping
    Public bcai() As bancai '原始板材
    Public yuliao() As yuliao1 '原始原料
    Public bcaihenzhen() As bancai
    Public yuliaohenzhen() As yuliao1
    Public bcai1() As bancai
    Public yuliao2() As yuliao1
    Public bcaicun() As bancai '原始板材
    Public yuliaocun() As yuliao1 '原始原料

    Public zhongleishu As Integer '总共的种类数
    Public bcaiflag As Integer '每种材料形状
    Public ypflag As Integer
    Public ypflagcun As Integer
    Public dangekuai As Integer '当前优化的快数
    Public dangejia As Integer '当前产品的加数
    Public dangejiaqian As Integer
    Public bangding As String '绑定
    Public shengyukuai As Integer '剩余快数
    ''' <summary>
    ''' Single holds about seven significant decimal digits, so exact equality tests on derived
    ''' values can fail.
    ''' </summary>
    Public yuxian As Single '预先界线
    Public cplei As Integer
    Public cplei1 As Integer
    Public cpleizhen As Integer
    Public tingzhi As Integer '截止
    Public kkkkflag As Integer
    Public kkkkzl As Integer
    Public tingzhiflag As Integer '截止标志
    Public fanxiangflag As Integer
    Public bolitingzhi As Integer '波利截止标志
    Public xuanzhuanflag As Integer '旋转标志
    Public bclei As Integer '板材的类别
    Public yulei As Integer '原料的类别
    Public bclei1 As Integer '板材的类别
    Public yulei1 As Integer '原料的类别
    Public strxinghao As String '型号
    Public youhuacishu As Integer '优化次数
    Public jufeng As Single


    Public cpint() As chanpingtiao
    Public dcpint() As chanpingtiao
    Public xcpint() As chanpingtiao
    Public dacpleizhen As Integer
    Public dacpinzhenzhen() As chanping
    Public dabcaizhenzhen() As bancai
    Public dayuliaozhenzhen() As yuliao1
    Public dacpinzhen() As chanping
    Public dabcaizhen() As bancai
    Public dayuliaozhen() As yuliao1
    Public ddcpint() As chanpingtiao
    Public cunchucpin() As chanping
    Public cunchucpinfan() As chanpingtiao
    ''' <summary>
    ''' yuantiao elements carry the same first nine fields as bancai, so values are moved between
    ''' these arrays and bcai field by field.
    ''' </summary>
    Public bcait() As yuantiao
    Public bcait1() As yuantiao
    Public bcaitcun() As yuantiao
    Public bcaitchongjiancun() As yuantiao
    Public bcaitchongjian As Integer
    Public yuliaotchongjiancun() As yuliaot1
    Public yuliaotchongjian As Integer

    Public yuliaot() As yuliaot1
    Public yuliaotcun() As yuliaot1
    Public yuliaot2() As yuliaot1

    Public dabclei1 As Integer
    Public dayulei1 As Integer
    ''' <summary>
    ''' Holds 30 Short fields in three groups of five kaishimark/kaishishu pairs (suffixes none, I1,
    ''' I1I, I2, I2I), plus liyonglv and biaoji; Short spans -32768 to 32767, so under VB's default
    ''' overflow checking a larger Integer assigned here raises OverflowException.
    ''' </summary>
    Structure jieguo '结果
        Dim kaishimark As Short
        Dim kaishishu As Short
        Dim kaishimarkI1 As Short
        Dim kaishishuI1 As Short
        Dim kaishimarkI1I As Short
        Dim kaishishuI1I As Short
        Dim kaishimarkI2 As Short
        Dim kaishishuI2 As Short
        Dim kaishimarkI2I As Short
        Dim kaishishuI2I As Short

        Dim kaishimark1 As Short
        Dim kaishishu1 As Short
        Dim kaishimark1I1 As Short
        Dim kaishishu1I1 As Short
        Dim kaishimark1I1I As Short
        Dim kaishishu1I1I As Short
        Dim kaishimark1I2 As Short
        Dim kaishishu1I2 As Short
        Dim kaishimark1I2I As Short
        Dim kaishishu1I2I As Short

        Dim kaishimark2 As Short
        Dim kaishishu2 As Short
        Dim kaishimark2I1 As Short
        Dim kaishishu2I1 As Short
        Dim kaishimark2I1I As Short
        Dim kaishishu2I1I As Short
        Dim kaishimark2I2 As Short
        Dim kaishishu2I2 As Short
        Dim kaishimark2I2I As Short
        Dim kaishishu2I2I As Short
        Dim liyonglv As Single
        Dim biaoji As Byte
    End Structure
    ''' <summary>
    ''' Keeps only the kaishimark2I2I/kaishishu2I2I pair plus liyonglv and biaoji, with the same
    ''' names and types as in jieguo, so each field copies by direct assignment.
    ''' </summary>
    Structure jieguozuihou1 '结果
        Dim kaishimark2I2I As Short
        Dim kaishishu2I2I As Short
        Dim liyonglv As Single
        Dim biaoji As Byte
    End Structure
    ''' <summary>
    ''' Keeps the four pairs whose names start kaishimark1I/kaishishu1I, plus liyonglv and biaoji,
    ''' matching jieguo's names and types.
    ''' </summary>
    Structure jieguozuihou '结果
        Dim kaishimark1I1 As Short
        Dim kaishishu1I1 As Short
        Dim kaishimark1I1I As Short
        Dim kaishishu1I1I As Short
        Dim kaishimark1I2 As Short
        Dim kaishishu1I2 As Short
        Dim kaishimark1I2I As Short
        Dim kaishishu1I2I As Short
        Dim liyonglv As Single
        Dim biaoji As Byte
    End Structure
    ''' <summary>
    ''' ypbl, ypbl1 and ypbltiaoliao declare identical fields in the same order but are distinct
    ''' types, so VB will not assign one to another directly.
    ''' </summary>
    Structure ypbl
        Dim x As Single
        Dim y As Single
        Dim mark As Integer
        Dim flag As Byte
        Dim num As Integer
    End Structure
    ''' <summary>
    ''' Unlike ypbl, num here is Single, so whole counts stored in it lose exactness above
    ''' 16,777,216.
    ''' </summary>
    Structure ypyuliao
        Dim x As Single
        Dim y As Single
        Dim mark As Integer
        Dim chang As Single
        Dim kuan As Single
        Dim num As Single
    End Structure
    Structure ypbl1
        Dim x As Single
        Dim y As Single
        Dim mark As Integer
        Dim flag As Byte
        Dim num As Integer
    End Structure

    Structure tiaoliao
        Dim ProCat As Integer
        Dim Num As Integer
        Dim Volume As Single
        Dim ProCat1 As Integer
        Dim Num1 As Integer
        Dim zong As Single
        Dim volume1 As Single
        Dim flag As Byte
    End Structure

    ''' <summary>
    ''' A one-field structure around an Integer mark; it still copies by value on assignment.
    ''' </summary>
    Structure ypbltiao
        Dim mark As Integer
    End Structure

    Structure ypbltiaoliao
        Dim x As Single
        Dim y As Single
        Dim mark As Integer
        Dim flag As Byte
        Dim num As Integer
    End Structure
    Structure chanpingyong
        Dim mark As Integer
        Dim shu As Integer
    End Structure
    ''' <summary>
    ''' shux and shuy are Byte, so they hold only 0 to 255.
    ''' </summary>
    Structure juzhenbian
        Dim shux As Byte
        Dim shuy As Byte
        Dim flag As Byte
        Dim yu As Single
        Dim fill As Single
        Dim chang As Single
        Dim kuan As Single
        Dim x As Single
        Dim y As Single
    End Structure


    ''' <summary>
    ''' Its String fields are Nothing in a new or ReDim'd element; assigning a chanping copies the
    ''' numbers and the string references together.
    ''' </summary>
    Structure chanping
        Dim chang As Single
        Dim kuan As Single
        Dim xishu As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim yanse As String
        Dim dingdan As String
        Dim kehu As String
        Dim riqi As String
        Dim jihao As Integer
        Dim yesno As String
    End Structure
    Structure yuantiao
        Dim chang As Single
        Dim kuan As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim yesno As String
        Dim leiji As Integer
        Dim x As Single
        Dim y As Single
    End Structure

    ''' <summary>
    ''' Shares chang, kuan, shu, mark, hou, dingdan, kehu, riqi and jihao with chanping but has no
    ''' xishu, yanse or yesno, and adds tiaozheng and zuixiao.
    ''' </summary>
    Structure chanpingtiao
        Dim chang As Single
        Dim kuan As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim dingdan As String
        Dim kehu As String
        Dim riqi As String
        Dim jihao As Integer
        Dim tiaozheng As Single
        Dim zuixiao As Single
    End Structure
    Structure bl
        Dim chang As Single
        Dim kuan As Single
        Dim x As Single
        Dim y As Single
    End Structure
    ''' <summary>
    ''' bancai and yuliao1 declare identical fields in the same order, yet as separate types they
    ''' must be copied field by field.
    ''' </summary>
    Structure bancai
        Dim chang As Single
        Dim kuan As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim yesno As String
        Dim leiji As Integer
        Dim x As Single
        Dim y As Single
        Dim danjia As Single
        Dim biaoji As String
        Dim yanse As String
        Dim wenli As String
    End Structure
    Structure yuliao1
        Dim chang As Single
        Dim kuan As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim yesno As String
        Dim leiji As Integer
        Dim x As Single
        Dim y As Single
        Dim danjia As Single
        Dim biaoji As String
        Dim yanse As String
        Dim wenli As String
    End Structure
    ''' <summary>
    ''' Matches the first seven fields of yuliao1, dropping the position, danjia and text fields
    ''' after leiji.
    ''' </summary>
    Structure yuliaot1
        Dim chang As Single
        Dim kuan As Single
        Dim shu As Integer
        Dim mark As Integer
        Dim hou As Single
        Dim yesno As String
        Dim leiji As Integer
    End Structure
    ''' <summary>
    ''' Every field is Integer except liyonglv, which is Single.
    ''' </summary>
    Structure best
        Dim flag As Integer
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim m As Integer
        Dim liyonglv As Single
        Dim shux As Integer
        Dim shuy As Integer
    End Structure
    ''' <summary>
    ''' VB allows these non-ASCII identifiers; every field is String, so numbers stored here are
    ''' held as text.
    ''' </summary>
    Structure biaoqian
        Dim 客户名称 As String
        Dim 记号 As String
        Dim 长乘以宽 As String
        Dim 编号 As String
        Dim 长 As String
        Dim 宽 As String
    End Structure
End Module
